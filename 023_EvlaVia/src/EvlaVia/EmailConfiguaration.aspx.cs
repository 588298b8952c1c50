/*
 * Edits the email alert and SMTP settings, which live as TAGNAME/TAGVAL/TAGPARAM rows of
 * SERVERSETTINGS in category 0. On first load, RefreshEmailAlertFlags reads those rows into
 * dtServerSettings and copies them into GalbeRio.SMTPSettings, and then LoadEmailAlertSettings
 * fills the controls from the same table, so it must run second. Each postback is routed by its
 * event argument text to exactly one handler. A handler writes one tag at a time through
 * UpdateAlertFlag and then calls RefreshEmailAlertFlags again. The test and broadcast sends use
 * the values held in GalbeRio.SMTPSettings, not what is typed in the SMTP boxes.
 */
using DevExpress.Utils.Svg;
using DevExpress.Web;
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Text.RegularExpressions;
using EvlaVia;
using System.Linq;
namespace EvlaVia
{
    public partial class EmailConfiguaration : System.Web.UI.Page
    {
        /// <summary>
        /// Every read and write on this page goes through this one object, built from the
        /// connection string that Common.GetConnStr returns.
        /// </summary>
        DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
        System.Globalization.CultureInfo Cl_En = new System.Globalization.CultureInfo("en-US", true);
        /// <summary>
        /// Lives only for the current request, because ASP.NET builds a new page object for each
        /// one. It has rows only after RefreshEmailAlertFlags has run in the same request, and
        /// LoadEmailAlertSettings does nothing while it is empty.
        /// </summary>
        System.Data.DataTable dtServerSettings = new System.Data.DataTable();
        string strskinname;
        System.Collections.ArrayList arrParam = new System.Collections.ArrayList();
        System.Collections.ArrayList arrValue = new System.Collections.ArrayList();
        System.Collections.ArrayList paramType = new System.Collections.ArrayList();
        /// <summary>
        /// Set only around the code-driven Checked assignments in LoadEmailAlertSettings. While it
        /// is true, the two checkbox change handlers clear it and return without writing anything.
        /// </summary>
        bool LockCheckBoxEvent = false;
        /// <summary>
        /// Starts false on every request. The Apply and Save chains set it when a step reports
        /// failure, and the end of the same method reads it to pick the failure or the success
        /// alert.
        /// </summary>
        bool blnerror = false;

        protected void Page_Load(object sender, System.EventArgs e)
        {
            try
            {
                // Runs before any setting is read or any handler is dispatched, on the first load
                // and on every postback.
                Common.CheckUserLogin(false);
                if (!this.IsPostBack)
                {
                    DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(strskinname);
                    // Order matters: this fills dtServerSettings, and LoadEmailAlertSettings reads
                    // only that table.
                    RefreshEmailAlertFlags();
                    LoadEmailAlertSettings();
                }
                else
                {
                    // Each postback carries a marker in the event argument. The tests run in this
                    // order and use Contains, so the first marker found inside the argument picks
                    // the handler and returns. A "tabchanged" argument reloads the table and the
                    // controls, as the first load does. Other postbacks do not reload
                    // dtServerSettings, so their handlers rely on the control values that were
                    // posted and on GalbeRio.SMTPSettings.
                    if (Request[postEventArgumentID].Contains("tabchanged"))
                    {
                        RefreshEmailAlertFlags();
                        LoadEmailAlertSettings();
                        return;
                    }
                    // "btnApply" saves the alert options on the alerts tab: recipients, export,
                    // backup and service-down.
                    if (Request[postEventArgumentID].Contains("btnApply"))
                    {
                        btnApplyEmailAlert_Click();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("chkAlertSchdBkpchange"))
                    {
                        chkAlertSchdBkp_CheckedChanged();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("chkClientSideAlertchange"))
                    {
                        chkClientSideAlert_CheckedChanged();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("chkEnableEmailAlertschange"))
                    {
                        chkEnableEmailAlerts_CheckedChanged();
                        return;
                    }
                    // A distinct marker, separate from "chkEnableEmailAlertschange" above. The
                    // enabling path and the disabling path run different handlers.
                    if (Request[postEventArgumentID].Contains("chkEnableEmailAlertsunchack"))
                    {
                        chkEnableEmailAlerts_unchecke();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("txtEmailCheckFreqchange"))
                    {
                        txtEmailCheckFreq_validating();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("btnSaveSMTPclick"))
                    {
                        btnSaveSMTP_Click();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("btnTest_Click"))
                    {
                        btnTest_Click();
                        return;
                    }
                    if (Request[postEventArgumentID].Contains("btnBroadcast_Click"))
                    {
                        btnBroadcast_Click();
                        return;
                    }
                }


            }
            catch (Exception ex)
            {
                // Every failure in dispatch or in a handler not caught lower down ends here, so
                // the page shows the error instead of failing the request.
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Copies each tag from dtServerSettings into its control, looking it up by TAGNAME. Every
        /// tag row must exist: a missing tag makes dtRow[0] throw, the catch shows the error, and
        /// the controls after that point stay unfilled.
        /// </summary>
        protected void LoadEmailAlertSettings()
        {
            DataRow[] dtRow;
            try
            {
                if (dtServerSettings.Rows.Count > 0)
                {
                    // Boolean tags hold the text written by bool.ToString(), "True" or "False",
                    // which Convert.ToBoolean reads back. A DBNull there throws
                    // InvalidCastException, which lands in the catch.
                    dtRow = dtServerSettings.Select("TAGNAME ='ENABLEEMAILALERT'");
                    // The lock is raised around the assignment, so a change handler that runs
                    // while it is true skips its database write.
                    LockCheckBoxEvent = true;
                    chkEnableEmailAlerts.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);
                    LockCheckBoxEvent = false;
                    // Broadcasting is offered only while alerts are enabled.
                    // chkEnableEmailAlerts_CheckedChanged and chkEnableEmailAlerts_unchecke update
                    // this again.
                    btnBroadcast.Enabled = chkEnableEmailAlerts.Checked;


                    dtRow = dtServerSettings.Select("TAGNAME ='CLIENTSIDEALERT'");
                    LockCheckBoxEvent = true;
                    chkClientSideAlert.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);
                    LockCheckBoxEvent = false;


                    dtRow = dtServerSettings.Select("TAGNAME ='SENDERNAME'");
                    txtSenderName.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SENDEREMAIL'");
                    if (dtRow[0]["TAGVAL"].ToString() == "")
                    {
                        txtSender.Text = "";
                    }
                    else
                    {
                        txtSender.Text = dtRow[0]["TAGVAL"].ToString();
                    }

                    dtRow = dtServerSettings.Select("TAGNAME ='EMAILTO'");
                    if (dtRow[0]["TAGVAL"].ToString() == "")
                    {
                        txtTO.Text = "";
                    }
                    else
                    {
                        txtTO.Text = dtRow[0]["TAGVAL"].ToString();
                    }
                    // SCHDBKP keeps two flags in one row. TAGVAL is the backup alert, and TAGPARAM
                    // is the failure-only option, which btnApplyEmailAlert_Click writes as "True"
                    // or "False".
                    dtRow = dtServerSettings.Select("TAGNAME ='SCHDBKP'");
                    chkAlertSchdBkp.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);
                    chkAlertSchdBkpFailure.Checked = Convert.ToBoolean(dtRow[0]["TAGPARAM"]);

                    dtRow = dtServerSettings.Select("TAGNAME ='SERVICEDOWN'");
                    chkAlertServiceDown.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);

                    // DOCEXPORT keeps the flag in TAGVAL and the document count in TAGPARAM. A
                    // DBNull count turns into "" through ToString, so the box shows empty.
                    dtRow = dtServerSettings.Select("TAGNAME ='DOCEXPORT'");
                    chkAlertExport.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);
                    txtExpDocCount.Text = dtRow[0]["TAGPARAM"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPHOST'");
                    txtSMTPName.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPPORTNO'");
                    txtPortNo.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME = 'SMTPDISPLAYNAME'");
                    txtDisplayName.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPUSERNAME'");
                    txtSMTPUserName.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPPWD'");
                    if (dtRow[0]["TAGVAL"].ToString() != null)
                    {
                        // The stored password stays on the server: the box's text goes to the browser
                        // with the page's state, so the box is left empty (btnSaveSMTP_Click keeps the
                        // stored password while it is empty).
                        txtSMTPPwd.Text = "";
                    }
                    else
                    {
                        txtSMTPPwd.Text = "";
                    }

                    dtRow = dtServerSettings.Select("TAGNAME ='ENABLEDSSL'");
                    chkEnabledSSL.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);

                    dtRow = dtServerSettings.Select("TAGNAME ='EMAILCHECKFREQ'");
                    txtEmailCheckFreq.Text = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='DISABLEONBEHALF'");
                    chkDisableOnBehalf.Checked = Convert.ToBoolean(dtRow[0]["TAGVAL"]);


                    // While alerts are disabled, the frequency box and all three groups are greyed
                    // out. The two enable and disable handlers switch them the same way.
                    txtEmailCheckFreq.Enabled = chkEnableEmailAlerts.Checked;
                    grpClientEmail.Enabled = chkEnableEmailAlerts.Checked;
                    grpServerEmail.Enabled = chkEnableEmailAlerts.Checked;
                    grpbroadcast.Enabled = chkEnableEmailAlerts.Checked;

                    // Focus goes to the sender name only when tab index 1 is active.
                    if (pgCtrlEmailSetup.ActiveTabIndex == 1)
                    {
                        txtSenderName.Focus();
                    }

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Reloads category-0 settings into dtServerSettings and copies them into the shared
        /// GalbeRio.SMTPSettings values, which other handlers read. SMTPHost in particular is read
        /// by the enable and broadcast checks.
        /// </summary>
        protected void RefreshEmailAlertFlags()
        {
            try
            {
                // The table is then replaced by a fresh query result, so only the rows in category
                // 0 remain.
                dtServerSettings.Rows.Clear();
                dtServerSettings = DB.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0");
                if (dtServerSettings.Rows.Count > 0)
                {
                    DataRow[] dtRow;

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPHOST'");
                    GalbeRio.SMTPSettings.SMTPHost = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPPORTNO'");
                    GalbeRio.SMTPSettings.PortNo = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPUSERNAME'");
                    GalbeRio.SMTPSettings.UserName = dtRow[0]["TAGVAL"].ToString();


                    dtRow = dtServerSettings.Select("TAGNAME ='SMTPPWD'");
                    // The stored value is the output of GalbeRio.ModMain.EncryptString from
                    // btnSaveSMTP_Click. It is decrypted here, so the send calls get the plain
                    // password.
                    if (dtRow[0]["TAGVAL"].ToString() != null)
                    {
                        GalbeRio.SMTPSettings.Pwd = GalbeRio.ModMain.DecryptStringWeb(dtRow[0]["TAGVAL"].ToString());
                    }
                    else
                    {
                        GalbeRio.SMTPSettings.Pwd = "";
                    }

                    dtRow = dtServerSettings.Select("TAGNAME ='ENABLEDSSL'");
                    // Each of these boolean tags must hold "True" or "False". Otherwise
                    // Convert.ToBoolean throws, the catch shows the error, and the SMTPSettings
                    // values after this point keep their earlier contents.
                    GalbeRio.SMTPSettings.EnabledSSL = Convert.ToBoolean(dtRow[0]["TAGVAL"]);

                    dtRow = dtServerSettings.Select("TAGNAME ='SENDEREMAIL'");
                    GalbeRio.SMTPSettings.SenderEmail = dtRow[0]["TAGVAL"].ToString();
                    dtRow = dtServerSettings.Select("TAGNAME ='SENDERNAME'");
                    GalbeRio.SMTPSettings.SenderName = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='EMAILTO'");
                    GalbeRio.SMTPSettings.RecepientEmail = dtRow[0]["TAGVAL"].ToString();

                    dtRow = dtServerSettings.Select("TAGNAME ='ENABLEEMAILALERT'");
                    GalbeRio.SMTPSettings.EnableEmailAlerts = Convert.ToBoolean(dtRow[0]["TAGVAL"]);

                    dtRow = dtServerSettings.Select("TAGNAME = 'SMTPDISPLAYNAME'");
                    GalbeRio.SMTPSettings.SMTPDisplayname = dtRow[0]["TAGVAL"].ToString();


                    dtRow = dtServerSettings.Select("TAGNAME ='CLIENTSIDEALERT'");
                    GalbeRio.SMTPSettings.ClientSideAlert = Convert.ToBoolean(dtRow[0]["TAGVAL"]);

                    dtRow = dtServerSettings.Select("TAGNAME ='EMAILCHECKFREQ'");
                    GalbeRio.SMTPSettings.EMAILCHECKFREQ = dtRow[0]["TAGVAL"].ToString();


                    dtRow = dtServerSettings.Select("TAGNAME ='DISABLEONBEHALF'");
                    GalbeRio.SMTPSettings.DisableOnBehalf = Convert.ToBoolean(dtRow[0]["TAGVAL"]);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Runs when the enable checkbox is ticked. It refuses while no SMTP host is known, and
        /// otherwise stores the check frequency first and then the enable flag.
        /// </summary>
        protected void chkEnableEmailAlerts_CheckedChanged()
        {
            try
            {
                if (LockCheckBoxEvent)
                {
                    LockCheckBoxEvent = false;
                    return;
                }

                // SMTPHost comes from the last RefreshEmailAlertFlags. This request did not reload
                // it, so a host saved on the SMTP tab counts only after that save's refresh.
                if (GalbeRio.SMTPSettings.SMTPHost == "")
                {
                    // The resource message is joined into the format string, and {0} is filled
                    // with "", so the alert shows the message and then a line break. All the
                    // alerts use the same type and the empty key, and ASP.NET emits only the first
                    // block registered under one type and key in a request.
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA2 + "\\n{0}\");", ""), true);
                    chkEnableEmailAlerts.Checked = false;
                    return;
                }

                txtEmailCheckFreq.Enabled = true;
                grpClientEmail.Enabled = true;
                grpServerEmail.Enabled = true;
                grpbroadcast.Enabled = true;
                btnBroadcast.Enabled = chkEnableEmailAlerts.Checked;

                // A blank frequency becomes 5 before it is stored. Enabling alerts therefore
                // always leaves EMAILCHECKFREQ set.
                if (txtEmailCheckFreq.Text.Trim() == "")
                {
                    txtEmailCheckFreq.Text = "5";
                }
                // The frequency is stored before the enable flag. The value here is not checked
                // for digits or for being at least 1, as txtEmailCheckFreq_validating checks.
                UpdateAlertFlag("EMAILCHECKFREQ", txtEmailCheckFreq.Text.Trim(), DBNull.Value);


                // UpdateAlertFlag returns true whenever the stored procedure call returns, so a
                // database failure shows up as an exception in the catch below, not in this
                // branch.
                if (!UpdateAlertFlag("ENABLEEMAILALERT", chkEnableEmailAlerts.Checked.ToString(), DBNull.Value))
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA8 + "\\n{0}\");", ""), true);
                    chkEnableEmailAlerts.Focus();
                }
                else
                {
                    RefreshEmailAlertFlags();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Disabling applies only while an SMTP host is known. With an empty host, nothing changes,
        /// either on the page or in the database.
        /// </summary>
        protected void chkEnableEmailAlerts_unchecke()
        {
            try
            {
                if (GalbeRio.SMTPSettings.SMTPHost != "")
                {
                    txtEmailCheckFreq.Enabled = false;
                    grpClientEmail.Enabled = false;
                    grpServerEmail.Enabled = false;
                    grpbroadcast.Enabled = false;
                    btnBroadcast.Enabled = chkEnableEmailAlerts.Checked;
                    // Every queued alert in EMAILALERTQUEUE is deleted before the flag is stored,
                    // so mail queued before disabling is not kept for later.
                    DB.cmdExecuteNonQuery("DELETE FROM EMAILALERTQUEUE");
                    // chkEnableEmailAlerts.Checked is the posted state here, which is normally
                    // unchecked, so "False" is stored.
                    if (!UpdateAlertFlag("ENABLEEMAILALERT", chkEnableEmailAlerts.Checked.ToString(), DBNull.Value))
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA8 + "\\n{0}\");", ""), true);
                        chkEnableEmailAlerts.Focus();
                    }
                    else
                    {
                        RefreshEmailAlertFlags();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Calls the UPDATESERVERSETTINGS procedure with three named parameters. The name list and
        /// the value list are filled in the same order, so the item at each index pairs a parameter
        /// with its value. tagparam goes through as given, which is DBNull for single-value tags, a
        /// number for DOCEXPORT, or "True"/"False" for SCHDBKP.
        /// </summary>
        public bool UpdateAlertFlag(string tagnm, string tagval, object tagparam)
        {
            // These lists are local and hide the class fields with the same names, so each call
            // starts with its own empty pair.
            ArrayList arrParam = new ArrayList();
            ArrayList arrVal = new ArrayList();
            arrParam.Clear();
            arrVal.Clear();

            arrParam.Add("TAGNAME");
            arrVal.Add(tagnm);

            arrParam.Add("TAGVAL");
            arrVal.Add(tagval);

            arrParam.Add("TAGPARAM");
            arrVal.Add(tagparam);

            DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", arrParam, arrVal);

            // Nothing in this method returns false. Failure reaches callers only as an exception
            // from the stored procedure call.
            return true;
        }
        /// <summary>
        /// Stores the client-side alert flag at once, and then reloads GalbeRio.SMTPSettings, so
        /// ClientSideAlert follows the database.
        /// </summary>
        protected void chkClientSideAlert_CheckedChanged()
        {
            try
            {
                if (LockCheckBoxEvent)
                {
                    LockCheckBoxEvent = false;
                    return;
                }

                if (!UpdateAlertFlag("CLIENTSIDEALERT", chkClientSideAlert.Checked.ToString(), DBNull.Value))
                {
                    chkClientSideAlert.Focus();
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA8 + "\\n{0}\");", ""), true);
                }
                else
                {
                    RefreshEmailAlertFlags();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Only the enabled state of the failure-only box changes here. Both backup flags are
        /// written later, by btnApplyEmailAlert_Click.
        /// </summary>
        protected void chkAlertSchdBkp_CheckedChanged()
        {
            try
            {
                chkAlertSchdBkpFailure.Enabled = chkAlertSchdBkp.Checked;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Checks the recipient list, then the export count when export is on, and stops at the
        /// first bad field with an alert and focus. After that it saves EMAILTO, DOCEXPORT, SCHDBKP
        /// and SERVICEDOWN in that order, and each save runs only when the one before it reported
        /// success.
        /// </summary>
        protected void btnApplyEmailAlert_Click()
        {
            try
            {
                // Text equal to the resource string frmServer_txtTO_Text counts as empty, the same
                // as a blank box.
                if (txtTO.Text.Trim() == "" || txtTO.Text == Resources.Resource.frmServer_txtTO_Text)
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA6 + "\\n{0}\");", ""), true);
                    txtTO.Focus();
                    return;
                }

                string[] MailIdArray = txtTO.Text.Split(',');

                for (int I = 0; I <= MailIdArray.Count() - 1; I++)
                {
                    if (!Regex.Match(MailIdArray[I].Trim(), "^([\\w-]+\\.)*?[\\w-]+@[\\w-]+\\.([\\w-]+\\.)*?[\\w]+$").Success)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.LC7 + "\\n{0}\");", ""), true);
                        txtTO.Focus();
                        return;
                    }
                }


                if (chkAlertExport.Checked)
                {
                    if (txtExpDocCount.Text.Trim() == "")
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA4 + "\\n{0}\");", ""), true);
                        txtExpDocCount.Focus();
                        return;
                    }
                    // Digits only, so "-3" and "2.5" fail here. "0" passes this test but fails the
                    // check below with EA7. A digit string too long for Int32 makes
                    // Convert.ToInt32 throw OverflowException, which the catch shows.
                    if (!Regex.IsMatch(txtExpDocCount.Text.Trim(), @"^\d+$"))
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA4 + "\\n{0}\");", ""), true);
                        txtExpDocCount.Focus();
                        return;
                    }
                    if (Convert.ToInt32(txtExpDocCount.Text.Trim()) < 1)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA7 + "\\n{0}\");", ""), true);
                        txtExpDocCount.Focus();
                        return;
                    }
                }


                // The list is stored as typed, untrimmed, and spaces after the commas are kept.
                if (!UpdateAlertFlag("EMAILTO", txtTO.Text, DBNull.Value))
                {
                    txtTO.Focus();
                    blnerror = true;
                }
                else
                {
                    // With export off, an empty or non-numeric count is stored as empty instead
                    // of being converted.
                    if (!UpdateAlertFlag("DOCEXPORT", chkAlertExport.Checked.ToString(), Regex.IsMatch(txtExpDocCount.Text.Trim(), @"^\d+$") ? (object)Convert.ToInt32(txtExpDocCount.Text.Trim()) : DBNull.Value))
                    {
                        chkAlertExport.Focus();
                        blnerror = true;
                    }
                    else
                    {
                        // TAGPARAM gets the failure-only box as "True" or "False", which
                        // LoadEmailAlertSettings reads back with Convert.ToBoolean.
                        if (!UpdateAlertFlag("SCHDBKP", chkAlertSchdBkp.Checked.ToString(), chkAlertSchdBkpFailure.Checked.ToString()))
                        {
                            chkAlertSchdBkp.Focus();
                            blnerror = true;
                        }
                        else
                        {
                            if (!UpdateAlertFlag("SERVICEDOWN", chkAlertServiceDown.Checked.ToString(), DBNull.Value))
                            {
                                chkAlertServiceDown.Focus();
                                blnerror = true;
                            }
                        }
                    }
                }

                if (blnerror)
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA8 + "\\n{0}\");", ""), true);
                }
                else
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA9 + "\\n{0}\");", ""), true);
                    // Only the shared settings are reloaded. The controls keep the values that
                    // were posted.
                    RefreshEmailAlertFlags();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Runs the same three checks as the export count: not blank, digits only, at least 1. For
        /// example, "0" gets EA7 and "abc" gets EA4. A value that passes, such as "05", is stored
        /// as the trimmed text.
        /// </summary>
        protected void txtEmailCheckFreq_validating()
        {
            try
            {
                if (txtEmailCheckFreq.Text.Trim() == "")
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA4 + "\\n{0}\");", ""), true);
                    txtEmailCheckFreq.Focus();
                    return;
                }
                if (!Regex.IsMatch(txtEmailCheckFreq.Text.Trim(), @"^\d+$"))
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA4 + "\\n{0}\");", ""), true);
                    txtEmailCheckFreq.Focus();
                    return;
                }
                if (Convert.ToInt32(txtEmailCheckFreq.Text.Trim()) < 1)
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA7 + "\\n{0}\");", ""), true);
                    txtEmailCheckFreq.Focus();
                    return;
                }

                UpdateAlertFlag("EMAILCHECKFREQ", txtEmailCheckFreq.Text.Trim(), DBNull.Value);
                RefreshEmailAlertFlags();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Works only when the button's caption equals the ButtonCaptionApply resource text;
        /// otherwise nothing happens. It saves the sender and SMTP tags as one chain in a fixed
        /// order, and each step runs only when the one before it reported success.
        /// </summary>
        protected void btnSaveSMTP_Click()
        {
            bool blnTASKTT = false;
            bool blnFirstSetup = false;
            try
            {
                if (btnSaveSMTP.Text ==Resources.Resource.ButtonCaptionApply)
                {
                    if (!UpdateAlertFlag("SENDERNAME", txtSenderName.Text.Trim(), DBNull.Value))
                    {
                        txtSenderName.Focus();
                        blnerror = true;
                    }
                    else
                    {
                        if (!UpdateAlertFlag("SENDEREMAIL", txtSender.Text.Trim(), DBNull.Value))
                        {
                            txtSender.Focus();
                            blnerror = true;
                        }

                        else
                        {
                            // The old host has to be read before SMTPHOST is overwritten below. A
                            // value of "-1" marks the case where every user's TASKEMAILALERT is
                            // set after a successful save.
                            string strOldHost = DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPHOST'").ToString();
                            if (strOldHost == "-1")
                                blnTASKTT = true;
                            // A fresh install keeps the host empty (DEFAULTEFORMS.sql).
                            blnFirstSetup = blnTASKTT || strOldHost == "";


                            if (!UpdateAlertFlag("SMTPHOST", txtSMTPName.Text.Trim(), DBNull.Value))
                            {
                                txtSMTPName.Focus();
                                blnerror = true;
                            }
                            else
                            {
                                if (!UpdateAlertFlag("SMTPPORTNO", txtPortNo.Text.Trim(), DBNull.Value))
                                {
                                    txtPortNo.Focus();
                                    blnerror = true;
                                }
                                else
                                {

                                    if (!UpdateAlertFlag("SMTPDISPLAYNAME", txtDisplayName.Text.Trim(), DBNull.Value))
                                    {
                                        txtDisplayName.Focus();
                                        blnerror = true;
                                    }
                                    else {
                                        if (!UpdateAlertFlag("SMTPUSERNAME", txtSMTPUserName.Text.Trim(), DBNull.Value))
                                        {
                                            txtSMTPUserName.Focus();
                                            blnerror = true;
                                        }
                                        else
                                        {
                                            // The password is encrypted before storing. The box is empty
                                            // when none is typed: the stored password then stays.
                                            if (!UpdateAlertFlag("SMTPPWD", txtSMTPPwd.Text.Trim() == "" ? Convert.ToString(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPPWD'")) : GalbeRio.ModMain.EncryptString(txtSMTPPwd.Text.Trim()), DBNull.Value))
                                            {
                                                txtSMTPPwd.Focus();
                                                blnerror = true;
                                            }
                                            else
                                            {
                                                if (!UpdateAlertFlag("ENABLEDSSL", chkEnabledSSL.Checked.ToString(), DBNull.Value))
                                                {
                                                    chkEnabledSSL.Focus();
                                                    blnerror = true;
                                                }
                                                else
                                                {
                                                    if (!UpdateAlertFlag("DISABLEONBEHALF", chkDisableOnBehalf.Checked.ToString(), DBNull.Value))
                                                    {
                                                        chkDisableOnBehalf.Focus();
                                                        blnerror = true;
                                                    }


                                                }
                                                
                                            }
                                        }


                                    }
                                }
                            }
                        }
                    }
                    if (blnerror)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA3 + "\\n{0}\");", ""), true);
                    }
                    else
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA9 + "\\n{0}\");", ""), true);
                        if (blnTASKTT)
                            DB.cmdExecuteScalar("UPDATE USERMASTER SET TASKEMAILALERT='TT'");

                        // Runs before the two flag writes below, so GalbeRio.SMTPSettings keeps
                        // the old EnableEmailAlerts and ClientSideAlert values until the next
                        // refresh.
                        RefreshEmailAlertFlags();
                        // On first setup, which means the old host was "" or "-1", with alerts not
                        // yet on, both alert flags are switched on. CLIENTSIDEALERT gets the
                        // enable box's value, which is "True" at this point.
                        if (blnFirstSetup && !chkEnableEmailAlerts.Checked)
                        {
                            chkEnableEmailAlerts.Checked = true;
                            chkClientSideAlert.Checked = true;
                            UpdateAlertFlag("ENABLEEMAILALERT", chkEnableEmailAlerts.Checked.ToString(), DBNull.Value);
                            UpdateAlertFlag("CLIENTSIDEALERT", chkEnableEmailAlerts.Checked.ToString(), DBNull.Value);
                        } 
                    }

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Shared by btnTest_Click and btnBroadcast_Click. Each one fills these fields during its
        /// own call.
        /// </summary>
        string emailBody;
        string err;

        /// <summary>
        /// Sends the test message to the address typed in the recipient window, with the saved SMTP
        /// settings. An empty err shows the success message; anything else is appended to the
        /// failure message.
        /// </summary>
        protected void btnTest_Click()
        {
            try
            {
                emailBody = "<table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 90%;color: black\">";
                emailBody = emailBody + "<tr><td align=left>";
                emailBody = emailBody + string.Format(Resources.Resource.frmServer_Email_body);
                // The recipient is the typed address. Everything else comes from
                // GalbeRio.SMTPSettings, so SMTP values typed but not yet saved are not used.
                err = DVSendEmail.clsSendEmail.SendEmail(txtEmail.Text.Trim(), "", "", GalbeRio.SMTPSettings.SenderEmail, Resources.Resource.frmServer_Email_Subject, emailBody, null, GalbeRio.SMTPSettings.SMTPHost, GalbeRio.SMTPSettings.PortNo, GalbeRio.SMTPSettings.UserName, GalbeRio.SMTPSettings.Pwd, GalbeRio.SMTPSettings.EnabledSSL, GalbeRio.SMTPSettings.SenderName);

                if (err == "")
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA13 + "\\n{0}\");", ""), true);
                }
                else
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA20 + err + "\\n{0}\");", ""), true);
                }
                // The recipient popup is closed after the send, whether it succeeded or failed.
                RecepientAddress.ShowOnPageLoad = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Sends the typed subject and message to every address that GetUserEmailIDs returns, using
        /// the shared SMTP settings. It stops with an alert when no host is known or no address is
        /// found.
        /// </summary>
        protected void btnBroadcast_Click()
        {
            try
            {
                if (GalbeRio.SMTPSettings.SMTPHost == "")
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA2 + "\\n{0}\");", ""), true);
                    return;
                }
                else
                {
                    // GetUserEmailIDs runs here and again in the send call below, so the user
                    // query runs twice.
                    if (GetUserEmailIDs() == "")
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA12 + "\\n{0}\");", ""), true);
                        return;
                    }
                    else
                    {
                        err = DVSendEmail.clsSendEmail.SendEmail(GetUserEmailIDs(), "", "", GalbeRio.SMTPSettings.SenderEmail, txtSubject.Text.Trim(), txtMsg.Text.Trim(), null, GalbeRio.SMTPSettings.SMTPHost, GalbeRio.SMTPSettings.PortNo, GalbeRio.SMTPSettings.UserName, GalbeRio.SMTPSettings.Pwd, GalbeRio.SMTPSettings.EnabledSSL, GalbeRio.SMTPSettings.SenderName);
                        if (err == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA13 + "\\n{0}\");", ""), true);
                        }
                        else
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EA20 + err + "\\n{0}\");", ""), true);
                        }
                    }
                }
                // This line is reached only after a send attempt. The early returns above leave
                // the popup's ShowOnPageLoad as it was.
                BroadcastEmail.ShowOnPageLoad = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
     


        protected string GetUserEmailIDs()
        {
            DataSet ds;
            string strMailId = "";
            try
            {
                ds = DB.cmdDataset("SELECT EMAIL FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE = 1");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    for (int I = 0; I <= ds.Tables[0].Rows.Count - 1; I++)
                    {
                        if (ds.Tables[0].Rows[I]["EMAIL"].ToString() != "")
                        {
                            strMailId = strMailId + ds.Tables[0].Rows[I]["EMAIL"].ToString() + ",";
                        }
                    }
                    if (strMailId != "")
                    {
                        // Removes the trailing comma that the loop leaves after the last address.
                        strMailId = strMailId.Substring(0, strMailId.Length - 1);
                    }
                }
            }
            catch (Exception ex)
            {
                // After an error is shown, the text built so far is still returned. A query
                // failure returns "", which btnBroadcast_Click treats as having no addresses.
                Common.Error_Display(ex);
            }
            return strMailId;
        }


        /// <summary>
        /// Event handler for an ASPxTextBox. It makes the browser-side box take the server text
        /// again when it initialises.
        /// </summary>
        protected void txtpass(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox txt = sender as ASPxTextBox;
                // The text goes inside a single-quoted script literal. JavaScriptStringEncode
                // escapes quotes and backslashes, so the text cannot end the literal early.
                txt.ClientSideEvents.Init = "function(s, e) {s.SetText('" + System.Web.HttpUtility.JavaScriptStringEncode(txt.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


    }
}
