/*
 * Drives the settings tabs of the main form: selecting a tab page, keyed by its Tag, loads that
 * page's values from Web.config, from the SERVERSETTINGS and share tables, and from image files
 * under the application path. The page's buttons write edited values back to those same places.
 * Web.config entries go through Program.getXmlNode and Program.setXmlNode, and database settings
 * go through Program.objDB, mostly the UPDATESERVERSETTINGS procedure fed by paired column and
 * value lists. Browsed logo and favicon images are resized, re-encoded as PNG and rewritten under
 * the images folder. Every handler with a body catches all exceptions and only logs them through
 * Program.WriteLog, so a failure silently ends that step.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections;
using System.Drawing;
using System.Timers;
using System.IO.Compression;
using System.Xml.XPath;
using System.Xml;
using System.Data.SqlClient;
using System.Data;
using System.Linq;
using System.Configuration.Install;
using DBOperation;
using DevExpress.XtraGrid.Columns;


namespace WebManager
{
    public partial class frmWebManager : DevExpress.XtraEditors.XtraForm
    {
        #region "Configuration"
        /// <summary>
        /// Loads a tab's data each time it is selected, not once at startup, so every visit
        /// re-reads Web.config and the database and shows current values.
        /// </summary>
        private void tcMain_SelectedPageChanged(object sender, DevExpress.XtraTab.TabPageChangedEventArgs e)
        {
            try 
            {
                // The page Tag string picks the case; a page whose Tag matches no case loads
                // nothing.
                switch (e.Page.Tag.ToString())
                {
                    case "CONFIGURATION":
                        spSession.Value = Convert.ToDecimal(Program.getXmlNode("sessionState", "InProc", Program.appPath + "\\Web.config"));
                        // Reset right after spSession is assigned in code, on every visit to this
                        // tab.
                        blnSpinFirstClick = false;
                        
                        blnRemeberMe = Convert.ToBoolean(Program.getXmlNode("add", "RemeberMe", Program.appPath + "\\Web.config"));
                        // The radio index mirrors the stored flag: 0 for False and 1 for True, the
                        // same mapping that simpleButton1_Click uses when it writes the flag back.
                        if (!blnRemeberMe)
                            rdLogin.SelectedIndex = 0;
                        else
                            rdLogin.SelectedIndex = 1;
                        leCulture.EditValue = Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config");
                        long MaxFileSize = Convert.ToInt64(Program.getXmlNode("add", "MaxSize", Program.appPath + "\\Web.config"));
                        // MaxSize is stored in bytes and shown in megabytes; for example 10485760
                        // / 1024 / 1024 shows "10". Float division means a byte count that is not
                        // a whole number of megabytes shows a fraction.
                        txtFileSize.Text = Convert.ToString(MaxFileSize / 1024f / 1024f);
                        txtServerName.Text = Program.getXmlNode("add", "DocsServer", Program.appPath + "\\Web.config");
                        spMaxFile.Value = Convert.ToInt32(Program.getXmlNode("add", "MaxFileCount", Program.appPath + "\\Web.config"));

                        // dtIndex holds one row per profile property, ordered by profile name and
                        // then by sequence. It is filled before the menu builders run and before
                        // Convert_PropID_NAME is given it below.
                        dtIndex = Program.objDB.cmdDataTable("SELECT PP.PROFILEID, PP.PROFILENAME, PR.PROPERTYID, PR.PROPERTYNAME FROM PROFILE PP, PROPERTIES PR, PROFILEPROPERTIES P WHERE PP.PROFILEID = P.PROFILEID AND P.PROPERTYID = PR.PROPERTYID ORDER BY PP.PROFILENAME,P.SEQUENCE");
                        CreateMenus();
                        CreateIndexmenus();
                        txtExNodeName.Text = Convert.ToString(Program.objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EXTNODENAME'", false));

                        // The three watermark settings come back as TAGNAME/TAGVAL rows and are
                        // picked out by name with DataTable.Select. If there are no rows, the
                        // watermark controls keep whatever they showed before.
                        DataTable dtWatermark = Program.objDB.cmdDataTable("SELECT TAGNAME, TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ENFORCEWATERMARK' or TAGNAME='WATERMARKTEXT' or TAGNAME='WATERMARKTYPE'");
                        if (dtWatermark.Rows.Count > 0)
                        {
                            // Only the exact upper-case text TRUE enforces the watermark. Any
                            // other value clears the checkbox and resets the watermark choice to
                            // option 0.
                            if (dtWatermark.Select("TAGNAME='ENFORCEWATERMARK'")[0]["TAGVAL"].ToString() == "TRUE")
                            {
                                chkPublicShare.Checked = true;
                                // WATERMARKTYPE "0" selects option 0 with empty text. Any other
                                // value selects option 1 and shows the stored WATERMARKTEXT after
                                // it passes through Convert_PropID_NAME with the property table.
                                if (dtWatermark.Select("TAGNAME='WATERMARKTYPE'")[0]["TAGVAL"].ToString() == "0")
                                {
                                    rdgWatermarkpdf.SelectedIndex = 0;
                                    txtWatermark.Text = "";
                                }
                                else
                                {
                                    rdgWatermarkpdf.SelectedIndex = 1;
                                    DataRow[] drWatermarkText = dtWatermark.Select("TAGNAME='WATERMARKTEXT'");
                                    txtWatermark.Text = Convert_PropID_NAME(drWatermarkText[0]["TAGVAL"].ToString(), dtIndex);
                                }
                            }
                            else
                            {
                                chkPublicShare.Checked = false;
                                rdgWatermarkpdf.SelectedIndex = 0;
                                txtWatermark.Text = "";
                            }
                        }
                        break;
                    case "ADVANCE":
                        // Connected users and shares are re-queried on every visit to their tab.
                        getConnectedUser();
                        break;
                    case "SHARE":
                        getShares();
                        break;

                    case "SITE":
                        // The application pool label is a fixed string, while the site name and
                        // location come from form fields.
                        lblAppPool.Text = "MelranexAppPool";
                        lblSite.Text = strWebsiteName;
                        lblSiteLocation.Text = strLocation;
                        getWebsiteBindingInfo(Program.WebSiteName);
                        IISConfiguration();
                        break;

                    case "IMAGES":
                        // The logo and favicon keep their control's size mode. The last four
                        // images are squeezed to fit their preview boxes.
                        loadLogoImage("images\\logo.png", peLogo);
                        loadLogoImage("images\\favicon.ico", peFavIcon);
                        loadLogoImage("images\\DMS-logo.png", peShare, true);
                        loadLogoImage("images\\Share\\background.png", peShareBG, true);
                        loadLogoImage("images\\Share\\blue-strip.png", peShareToolbar, true);
                        loadLogoImage("images\\loginform-background.png", peLoginLogo, true);
                        // The background colour file stores an HTML colour in its first Color
                        // element. If the file is absent, the picker falls back to the built-in
                        // default value.
                        if (File.Exists(Program.appPath + "\\images\\Background.xml"))
                        {   
                            XmlDataDocument datadoc = new XmlDataDocument();
                            string htmlvalues;
                            using (System.IO.FileStream fsReadXml = new System.IO.FileStream(Program.appPath + "\\images\\Background.xml", System.IO.FileMode.Open, System.IO.FileAccess.Read))
                            {
                                datadoc.Load(fsReadXml);
                                // If the file has no Color element, Item(0) returns null and the
                                // call throws. The catch then logs the error and skips the
                                // shared-link colour below.
                                htmlvalues = datadoc.GetElementsByTagName("Color").Item(0).InnerText.Trim();
                                fsReadXml.Close();
                            }
                            System.Drawing.Color c = System.Drawing.ColorTranslator.FromHtml(htmlvalues);
                            clrPicker.EditValue = c;
                        }
                        else
                        {
                            System.Drawing.Color c = System.Drawing.ColorTranslator.FromHtml("#c7e1f6");
                            clrPicker.EditValue = c;
                        }

                        // Mirrors the background colour step, but reads SharedColor from its own
                        // file and uses the same default when that file is missing.
                        if (File.Exists(Program.appPath + "\\images\\SharedLinkBackground.xml"))
                        {   
                            XmlDataDocument datadoc = new XmlDataDocument();
                            System.IO.FileStream fsReadXml = new System.IO.FileStream(Program.appPath + "\\images\\SharedLinkBackground.xml", System.IO.FileMode.Open, System.IO.FileAccess.Read);
                            datadoc.Load(fsReadXml);
                            string htmlvalues = datadoc.GetElementsByTagName("SharedColor").Item(0).InnerText.Trim();
                            fsReadXml.Close();
                            System.Drawing.Color c = System.Drawing.ColorTranslator.FromHtml(htmlvalues);
                            clrPickerSharedLink.EditValue = c;
                        }
                        else
                        {
                            System.Drawing.Color c = System.Drawing.ColorTranslator.FromHtml("#c7e1f6");
                            clrPickerSharedLink.EditValue = c;
                        }
                        break;
                    case "ABOUT":

                        // The About text is assembled from resource strings with blank lines
                        // between the title and its blocks, so the label shows it in that layout.
                        lblAbout.Text = "<b>" + Properties.Resources.DVAbt_title + "</b>" + Environment.NewLine + Environment.NewLine + Environment.NewLine + 
                            Properties.Resources.DVAbt_1 + Environment.NewLine + Properties.Resources.DVAbt_2 + Environment.NewLine + Properties.Resources.DVAbt_3 + 
                            Environment.NewLine + Properties.Resources.DVAbt_4 + Environment.NewLine + Environment.NewLine + Properties.Resources.DVAbt_5 + 
                            Environment.NewLine + Properties.Resources.DVAbt_6 + Environment.NewLine + Properties.Resources.DVAbt_7;

                        string strLangauge = Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config");
                        // The distributor panel shows only when the configured culture is exactly
                        // tr-TR.
                        if ( strLangauge == "tr-TR")
                            pnlDistributor.Visible = true;
                        else
                            pnlDistributor.Visible = false;


                        break;
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Opens the share editor for the focused grid row, passing its TOKENID and TOOLTIP. The
        /// grid reloads only when the dialog returns OK, so a cancelled edit leaves the list
        /// untouched.
        /// </summary>
        private void btnEdit_Click(object sender, EventArgs e)
        {
            try
            {
                if (gvShare.FocusedRowHandle != -1)
                {

                    frmShareConfig frm = new frmShareConfig(gvShare.GetFocusedRowCellValue(gvShare.Columns["TOKENID"]).ToString(),
                        gvShare.GetFocusedRowCellValue(gvShare.Columns["TOOLTIP"]).ToString());
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        getShares();
                    }

                }

            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// After a Yes confirmation, deletes the focused share by its token and reloads the grid.
        /// Answering No returns before anything changes.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (gvShare.FocusedRowHandle != -1)
                {
                    if (DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("A386").ToString(), GalbeRio.ModMain.strDVTitleWeb.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        return;
                    // Single quotes in the token are doubled so the value stays inside the quoted
                    // SQL literal.
                    Program.objDB.cmdExecuteNonQuery("DELETE FROM SHARELINK WHERE TOKENID='" + gvShare.GetFocusedRowCellValue(gvShare.Columns["TOKENID"]).ToString().Replace("'", "''") + "'");
                    getShares();
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }

        }

        /// <summary>
        /// Builds the public link for the focused share from the SiteName setting and puts it on
        /// the clipboard.
        /// </summary>
        private void btnCopy_Click(object sender, EventArgs e)
        {
            try
            {
                if (gvShare.FocusedRowHandle != -1)
                {
                  string SiteURL=Program.getXmlNode("add", "SiteName", Program.appPath + "\\Web.config");
                  // Makes sure exactly one slash joins the base and the page. For example, a
                  // SiteName ending in /app becomes /app/SharedLink.aspx?TokenID=<token>, and one
                  // already ending in a slash is left unchanged.
                  if (!SiteURL.EndsWith("/"))
                  {
                      SiteURL+= "/";
                  }	
                  Clipboard.SetText(SiteURL.ToString() + "SharedLink.aspx?TokenID=" + gvShare.GetFocusedRowCellValue(gvShare.Columns["TOKENID"]).ToString());
                  DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("A362").ToString(), GalbeRio.ModMain.strDVTitleWeb.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Supplies grid tooltips: when the mouse is over a data cell, the tooltip text is that
        /// row's TOOLTIP column. The hit-test object identifies the hovered cell.
        /// </summary>
        private void ttcShare_GetActiveObjectInfo(object sender, DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs e)
        {
            try
            {
                if (e.SelectedControl is DevExpress.XtraGrid.GridControl)
                {
                    // GetViewAt returns null outside any view, and the as cast gives null for a
                    // view that is not a GridView; both cases show no tooltip.
                    var view = (e.SelectedControl as DevExpress.XtraGrid.GridControl).GetViewAt(e.ControlMousePosition) as DevExpress.XtraGrid.Views.Grid.GridView;
                    if (view != null)
                    {
                        var hi = view.CalcHitInfo(e.ControlMousePosition);
                        if (hi.InRowCell)
                        {
                            e.Info = new DevExpress.Utils.ToolTipControlInfo(hi.HitTest,
                            Convert.ToString(view.GetRowCellValue(hi.RowHandle, "TOOLTIP")));
                        }
                    }
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Clears the saved-password flag and the user id, then hides the form while Program.login
        /// runs and shows the form again once it returns.
        /// </summary>
        private void btnLogout_Click(object sender, EventArgs e)
        {
            try
            {
                // OpenSubKey opens the key writable under LocalMachine, which needs rights to
                // write there. If the key is missing it returns null, and the call throws into the
                // catch.
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Melranex\\DVWeb", true).SetValue("RemPass", "False");
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Melranex\\DVWeb", true).SetValue("UserID", "");
                this.Visible = false;
                Program.login();
                this.Visible = true;
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Validates the size field, asks for confirmation, then writes four appSettings entries
        /// into Web.config, one Program.setXmlNode call per key.
        /// </summary>
        private void simpleButton1_Click(object sender, EventArgs e)
        {
            try
            {
                long lngMaxFileSize = 0;


                // Accepted sizes run from 1 to 2047 megabytes. An empty or non-positive value
                // shows msg11, and 2048 or more shows msg12. Text that is not a whole number makes
                // Convert.ToInt64 throw, which is only logged, so nothing is saved.
                if (txtFileSize.Text.Trim() == "")
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg11").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    txtFileSize.Focus();
                    return;
                }
                if (Convert.ToInt64(txtFileSize.Text.Trim()) <= 0)
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg11").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    txtFileSize.Focus();
                    return;
                }
                if (Convert.ToInt64(txtFileSize.Text.Trim()) >= 2048)
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg12").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    txtFileSize.Focus();
                    return;
                }

                if (DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("A1").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                    return;

                // Radio index 0 writes False and index 1 writes True, matching how the
                // CONFIGURATION tab reads the flag.
                Program.setXmlNode("add", "RemeberMe", rdLogin.SelectedIndex == 0 ? "False" : "True", "configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                Program.setXmlNode("add", "LNCulture", leCulture.EditValue.ToString(), "configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                // Converts the megabyte field back to bytes; for example 10 becomes 10 * 1024 *
                // 1024 = 10485760. The 2047 limit keeps the product well inside the long range.
                lngMaxFileSize = (Convert.ToInt64(txtFileSize.Text.Trim()) * 1024 * 1024);
                Program.setXmlNode("add", "MaxSize", lngMaxFileSize.ToString(), "configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                Program.setXmlNode("add", "MaxFileCount", spMaxFile.Value.ToString(), "configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");

                DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg8").ToString(), GalbeRio.ModMain.strDVTitleWeb.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Each help link reads LNCulture at click time, so a culture saved on the configuration
        /// tab takes effect without a restart. tr-TR opens the regional help pages, and any other
        /// culture opens the default pages.
        /// </summary>
        private void lnkOnlineHelp_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config")  == "tr-TR")
                {
                    // Process.Start with a web address hands it to the default browser.
                    System.Diagnostics.Process.Start("http://helpdesk.partner.example/");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/sb/OnlineHelp-SB.html");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void lnkClientConn_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config") == "tr-TR") // check if turkish then redirect to turkish site
                {
                    System.Diagnostics.Process.Start("http://helpdesk.partner.example/index.php?_m=knowledgebase&_a=viewarticle&kbarticleid=51&nav=0,9");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/sb/connection.TS.redir.htm");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void lnkFullText_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config") == "tr-TR") // check if turkish then redirect to turkish site
                {
                    System.Diagnostics.Process.Start("http://helpdesk.partner.example/index.php?_m=knowledgebase&_a=viewarticle&kbarticleid=52&nav=0,9");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/sb/fulltextindexing.TS.redir.htm");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void lnkOpenSupportticket_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config") == "tr-TR") // check if turkish then redirect to turkish site
                {
                    System.Diagnostics.Process.Start("http://helpdesk.partner.example");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/shared/Support.redir.html");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void lnkOthersRes_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config") == "tr-TR") // check if turkish then redirect to turkish site
                {
                    System.Diagnostics.Process.Start("http://www.partner.example/melranex.asp?menu=1");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/shared/Resources.redir.html");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void lnkWhatsnew_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                if (Program.getXmlNode("add", "LNCulture", Program.appPath + "\\Web.config") == "tr-TR") // check if turkish then redirect to turkish site
                {
                    System.Diagnostics.Process.Start("http://www.partner.example/MelranexYenilikler.asp");
                }
                else
                {
                    System.Diagnostics.Process.Start("http://www.melranex.com/redir/sb/What'sNew.redir.html");
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }
        #endregion

        #region "Image"
        /// <summary>
        /// Lets the user pick a picture and stretches it to exactly 130x40 for the logo, without
        /// keeping the aspect ratio. It then saves the result through setImage.
        /// </summary>
        private void btnImgBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                OpenFileDialog open = new OpenFileDialog();
                open.InitialDirectory = "c:\\";
                open.Filter = "Image Files(*.jpg; *.jpeg; *.gif; *.bmp; *.png)|*.jpg; *.jpeg; *.gif; *.bmp; *.png";
                if (open.ShowDialog() == DialogResult.OK)
                {
                    // Image.FromFile keeps the chosen file open until the image is disposed. The
                    // using releases it once the resized copy, a separate Bitmap, exists.
                    using (Image myimage = Image.FromFile(open.FileName))
                        peLogo.Image = ResizeImage(myimage, new Size(130, 40));
                    setImage();
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Writes the image in peLogo to two files, logo.png and task\tm_logo.png, then reloads
        /// logo.png into the control.
        /// </summary>
        public void setImage()
        {
            try
            {
                // The PNG bytes are captured in memory first, because the control's image is
                // cleared next and both files are rebuilt from this one buffer.
                MemoryStream ms = new MemoryStream();
                peLogo.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                peLogo.Image = null;

                // Each delete and each write has its own try, so a failure on one file is logged
                // and the next file is still attempted.
                if (File.Exists(Program.appPath + "\\images\\logo.png"))
                {
                    try{
                       File.Delete(Program.appPath + "\\images\\logo.png");
                    } catch (Exception ex) { Program.WriteLog(ex.ToString()); }
                }
                if (File.Exists(Program.appPath + "\\images\\task\\tm_logo.png"))
                {
                    try
                    {
                        File.Delete(Program.appPath + "\\images\\task\\tm_logo.png");
                    }
                    catch (Exception ex) { Program.WriteLog(ex.ToString()); }
                }
                try
                {
                    FileStream fs = new FileStream(Program.appPath + "\\images\\logo.png", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                    byte[] imageBytes = ms.ToArray();
                    fs.Write(imageBytes, 0, imageBytes.Length);
                    fs.Close();

                }catch (Exception ex) { Program.WriteLog(ex.ToString()); }

                try
                {
                    FileStream fs = new FileStream(Program.appPath + "\\images\\task\\tm_logo.png", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                    byte[] imageBytes = ms.ToArray();
                    fs.Write(imageBytes, 0, imageBytes.Length);
                    fs.Close();
                }catch (Exception ex) { Program.WriteLog(ex.ToString()); }

                // Reloading from disk shows what was actually written. If both writes failed, the
                // control keeps whatever image it had before the reload.
                loadLogoImage("images\\logo.png", this.peLogo, false);

            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Draws the source onto a new bitmap of exactly the requested size with high-quality
        /// settings. A 260x40 source drawn at 130x40, for example, is squashed to half its width.
        /// On failure the error is logged and null is returned.
        /// </summary>
        public static Image ResizeImage(Image image, Size size)
        {
            try { 
                int destWidth = size.Width;
                int destHeight = size.Height;

                Image destImage = new Bitmap(destWidth, destHeight);
                using (var graphics = Graphics.FromImage(destImage))
                {
                    graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
                    graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;

                    graphics.DrawImage(image, 0, 0, destWidth, destHeight);
                }
                return destImage;
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
            return null;
        }

        /// <summary>
        /// Re-saves the current logo as PNG to logo.png only. Unlike setImage, it does not touch
        /// the task logo and does not reload the control afterwards.
        /// </summary>
        private void btnLogoApply_Click(object sender, EventArgs e)
        {
            try
            {
                MemoryStream ms = new MemoryStream();
                peLogo.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                peLogo.Image = null;

                if (File.Exists(Program.appPath + "\\images\\logo.png"))
                {
                    try
                    {
                        File.Delete(Program.appPath + "\\images\\logo.png");
                    }
                    catch (Exception ex) { Program.WriteLog(ex.ToString()); }
                }

                FileStream fs = new FileStream(Program.appPath + "\\images\\logo.png", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                byte[] imageBytes = ms.ToArray();
                fs.Write(imageBytes, 0, imageBytes.Length);
                fs.Close();
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Reads the whole file into a memory buffer and builds the image from that buffer. The
        /// file stream closes when the using ends, so the file on disk is not held open by the
        /// control. A missing file is logged and leaves the control unchanged.
        /// </summary>
        private void loadLogoImage(string Path, DevExpress.XtraEditors.PictureEdit control, bool squezze = false)
        {
            try
            {
                using (System.IO.FileStream fs = System.IO.File.OpenRead(Program.appPath + "\\" + Path))
                {
                    MemoryStream ms = new MemoryStream();

                    // SetLength sizes the stream's buffer to the file length, and Read fills that
                    // buffer directly. The stream position stays at 0, so FromStream starts at the
                    // first byte.
                    ms.SetLength(fs.Length);
                    fs.Read(ms.GetBuffer(), 0, (int)fs.Length);
                    control.Image = System.Drawing.Image.FromStream(ms);
                    if (squezze)
                        control.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;

                    ms.Close();
                    fs.Close();
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Same in-memory load as loadLogoImage, but fixed to the favicon control and with no
        /// change to its size mode.
        /// </summary>
        private void loadFavIcon(string path)
        {
            try
            {
                using (System.IO.FileStream fs = System.IO.File.OpenRead(Program.appPath + "\\" + path))
                {
                    MemoryStream ms = new MemoryStream();
                    ms.SetLength(fs.Length);
                    fs.Read(ms.GetBuffer(), 0, (int)fs.Length);
                    peFavIcon.Image = System.Drawing.Image.FromStream(ms);

                    ms.Close();
                    fs.Close();
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        private void btnLogoCancel_Click(object sender, EventArgs e)
        {
 
        }

        #endregion

        #region "Site"

        /// <summary>
        /// One button toggles between two states through its Tag. EDIT unlocks the URL panel and
        /// relabels the button as save. SAVE asks for confirmation, locks the panel again and
        /// stores the URL.
        /// </summary>
        private void btnSiteUrlEdit_Click(object sender, EventArgs e)
        {
            try
            {
                if (btnSiteUrlEdit.Tag == "EDIT")
                {
                    pnlSiteUrl.Enabled = true;
                    btnSiteUrlEdit.Tag = "SAVE";
                    btnSiteUrlEdit.Text = Properties.Resources.button_editurl_caption_save;
                }
                else if (btnSiteUrlEdit.Tag == "SAVE")
                {

                    if (DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("A1").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        return;

                    // The panel is locked and the Tag reset before the URL is parsed. An address
                    // that Uri cannot parse therefore throws into the outer catch after the button
                    // is back in EDIT state, with nothing stored.
                    pnlSiteUrl.Enabled = false;
                    btnSiteUrlEdit.Tag = "EDIT";
                    btnSiteUrlEdit.Text = Properties.Resources.button_editurl_caption_edit;

                    var uri = new Uri(txtSiteURL.Text.Trim());
                    var scheme = uri.GetComponents(UriComponents.Scheme, UriFormat.SafeUnescaped);

                    try
                    {
                        // The stored procedure pairs the two lists by position: TAGNAME with
                        // WEBHOST, TAGVAL with the URL, and TAGPARAM with a database null.
                        ArrayList arrCol = null;
                        ArrayList arrVal = null;
                        arrCol = new ArrayList();
                        arrVal = new ArrayList();

                        arrCol.Clear();
                        arrVal.Clear();

                        //Server Settings
                        arrCol.Add("TAGNAME");
                        arrVal.Add("WEBHOST");

                        arrCol.Add("TAGVAL");
                        arrVal.Add(txtSiteURL.Text.Trim());
                        // strWebsiteName is updated before the database call. If that call fails,
                        // its catch only logs, and Web.config and the label still receive the new
                        // URL.
                        strWebsiteName = txtSiteURL.Text.Trim();

                        arrCol.Add("TAGPARAM");
                        arrVal.Add(DBNull.Value);
                        Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", arrCol, arrVal);
                    }
                    catch (Exception ex) { Program.WriteLog(ex.ToString()); }

                    Program.setXmlNode("add", "SiteName", strWebsiteName, "configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                    lblSite.Text =strWebsiteName;
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }

        }

        #endregion

        #region "Advanced"

        /// <summary>
        /// Re-queries the connected-user list on demand, the same load that runs when the Advanced
        /// tab is selected.
        /// </summary>
        private void btnRefreshUser_Click(object sender, EventArgs e)
        {
            try
            {
                getConnectedUser();
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        #endregion

        #region "Favicon"
        /// <summary>
        /// Accepts only .ico files and scales the picked icon to exactly 16x16 before setFavIcon
        /// stores it.
        /// </summary>
        private void btnFavBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                OpenFileDialog open = new OpenFileDialog();
                open.InitialDirectory = "c:\\";
                open.Filter = "Image Files(*.ico)|*.ico";
                if (open.ShowDialog() == DialogResult.OK)
                {
                    using (Image myimage = Image.FromFile(open.FileName))
                        peFavIcon.Image = ResizeImage(myimage, new Size(16,16));
                    setFavIcon();
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Encodes the favicon control's image as PNG bytes, replaces images\favicon.ico with them
        /// and reloads the file into the control. A failed delete or write is logged separately and
        /// the reload still runs.
        /// </summary>
        public void setFavIcon()
        {

            try
            {
                MemoryStream ms = new MemoryStream();
                peFavIcon.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                peFavIcon.Image = null;


                if (File.Exists(Program.appPath + "\\images\\favicon.ico"))
                {
                    try
                    {
                        File.Delete(Program.appPath + "\\images\\favicon.ico");
                    }
                    catch (Exception ex) { Program.WriteLog(ex.ToString()); }
                }

                try
                {
                    FileStream fs = new FileStream(Program.appPath + "\\images\\favicon.ico", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                    byte[] imageBytes = ms.ToArray();
                    fs.Write(imageBytes, 0, imageBytes.Length);
                    fs.Close();
                }
                catch (Exception ex) { Program.WriteLog(ex.ToString()); }

                loadLogoImage("images\\favicon.ico", this.peFavIcon, false);
             
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        #endregion

        #region "Extended Node"

        /// <summary>
        /// Stores the extended node name as the EXTNODENAME server setting, the same row the
        /// CONFIGURATION tab reads back into this text box. A blank or whitespace-only name shows
        /// msg9 and saves nothing.
        /// </summary>
        private void btnExtNodeName_Click(object sender, EventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(txtExNodeName.Text.Trim().ToString()))
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg9").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
                ArrayList arrCol = null;
                ArrayList arrVal = null;
                arrCol = new ArrayList();
                arrVal = new ArrayList();

                arrCol.Clear();
                arrVal.Clear();

                //Server Settings
                arrCol.Add("TAGNAME");
                // The same position-paired lists as the site URL save: tag name, the trimmed
                // value, and a database null for TAGPARAM.
                arrVal.Add("EXTNODENAME");

                arrCol.Add("TAGVAL");
                arrVal.Add(txtExNodeName.Text.Trim());

                arrCol.Add("TAGPARAM");
                arrVal.Add(DBNull.Value);
                Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", arrCol, arrVal);

                DevExpress.XtraEditors.XtraMessageBox.Show(Program.Message("msg8").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        #endregion
    }
}
