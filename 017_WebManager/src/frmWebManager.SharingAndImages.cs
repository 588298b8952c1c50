/*
 * Settings-form handlers for branding images, share-link watermark settings, clearing user logins,
 * and page background colors. An image picked in a browse handler is previewed, then setShareImage
 * re-reads it from disk, copies it into a Bitmap, resizes it, encodes it as PNG in memory,
 * overwrites a fixed file under Program.appPath\images, and reloads the preview from that file
 * through loadLogoImage. The public-share button writes three server settings in a fixed order
 * through the UPDATESERVERSETTINGS procedure, and in text mode it also stamps the SHARE_LINKS
 * table. The color buttons turn the picker text into six hex digits and save them as a one-element
 * XML file. Most handlers catch exceptions and log them through Program.WriteLog.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using Microsoft.Web.Administration;
using System.Diagnostics.CodeAnalysis;
using System.Security.Principal;

namespace WebManager
{
    public partial class frmWebManager : DevExpress.XtraEditors.XtraForm
    {
        #region \\\\\ UI \\\\\
        /// <summary>
        /// The Tag of the clicked button picks the target: LOGO, BG or TOOLBAR each select one
        /// picture editor, one preview size and one ChangeBGImage value. Any other tag opens the
        /// file and does nothing else. The preview set here is replaced, because setShareImage
        /// clears the same editor and reloads it from the saved file.
        /// </summary>
        private void btnShareBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                // The dialog starts at the C: root and lists only .png files.
                System.Windows.Forms.OpenFileDialog fileOpenDialog = new System.Windows.Forms.OpenFileDialog
                {
                    InitialDirectory = "c:\\",
                    Filter = "Image Files(*.png)|*.png"
                };
                if (fileOpenDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // img is disposed when the switch ends, so only the images ResizeImage returns
                    // and the file path passed on outlive it.
                    using (System.Drawing.Image img = System.Drawing.Image.FromFile(fileOpenDialog.FileName))
                    switch (((System.Windows.Forms.Control)sender).Tag.ToString())
                    {
                        case "LOGO":
                            peShare.Image = ResizeImage(img, new Size(130, 40));
                            setShareImage(ChangeBGImage.DMSLogo, fileOpenDialog.FileName);
                            break;
                        case "BG":
                            peShareBG.Image = ResizeImage(img, new Size(130, 63));
                            setShareImage(ChangeBGImage.BodyBackground, fileOpenDialog.FileName);
                            break;
                        case "TOOLBAR":
                            peShareToolbar.Image = ResizeImage(img, new Size(130, 40));
                            setShareImage(ChangeBGImage.ToolbarStrip, fileOpenDialog.FileName);
                            break;
                    }
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// bgType sets both the relative target path and the final size. DMSLogo becomes 185x57 in
        /// \images\DMS-logo.png, BodyBackground becomes 1024x768 in \images\Share\background.png,
        /// and ToolbarStrip becomes 53x54 in \images\Share\blue-strip.png. For any other value,
        /// localfile and ms stay empty and no editor is reloaded. Errors at any step are logged,
        /// and the steps before the failure keep their effect.
        /// </summary>
        public void setShareImage(ChangeBGImage bgType, String newimageepath)
        {
            try
            {
                // ms receives the PNG-encoded result of whichever case runs, and its bytes are
                // written to disk further down.
                MemoryStream ms = new MemoryStream();
                System.Drawing.Image imgLogo;
                string localfile = "";
                switch (bgType)
                {
                    case ChangeBGImage.DMSLogo:
                        localfile = "\\images\\DMS-logo.png";
                        // Image.FromStream needs its stream for the life of the image. So the file
                        // is read into memory and copied into a new Bitmap, which lets both
                        // streams close and leaves no lock on the chosen file.
                        using (FileStream fs = File.OpenRead(newimageepath))
                        {
                            MemoryStream imgFile = new MemoryStream();
                            // SetLength grows the stream to the file size so GetBuffer exposes an
                            // array the single Read can fill directly. The position stays at 0, so
                            // FromStream decodes from the start.
                            imgFile.SetLength(fs.Length);
                            fs.Read(imgFile.GetBuffer(), 0, (int)(fs.Length));
                            using (System.Drawing.Image src = System.Drawing.Image.FromStream(imgFile)) imgLogo = new System.Drawing.Bitmap(src);
                            imgFile.Close();
                            fs.Close();
                        }
                        // The Bitmap copy is replaced by the resized image, and that image is then
                        // encoded into ms.
                        imgLogo = ResizeImage(imgLogo, new Size(185, 57));
                        imgLogo.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        // The editor is cleared before its backing file on disk is deleted and
                        // rewritten.
                        peShare.Image = null;
                        break;
                    case ChangeBGImage.BodyBackground:
                        localfile = "\\images\\Share\\background.png";
                        using (FileStream fs = File.OpenRead(newimageepath))
                        {
                            MemoryStream imgFile = new MemoryStream();
                            imgFile.SetLength(fs.Length);
                            fs.Read(imgFile.GetBuffer(), 0, (int)(fs.Length));
                            using (System.Drawing.Image src = System.Drawing.Image.FromStream(imgFile)) imgLogo = new System.Drawing.Bitmap(src);
                            imgFile.Close();
                            fs.Close();
                        }
                        imgLogo = ResizeImage(imgLogo, new Size(1024, 768));
                        imgLogo.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        peShareBG.Image = null;
                        break;
                    case ChangeBGImage.ToolbarStrip:
                        localfile = "\\images\\Share\\blue-strip.png";
                        using (FileStream fs = File.OpenRead(newimageepath))
                        {
                            MemoryStream imgFile = new MemoryStream();
                            imgFile.SetLength(fs.Length);
                            fs.Read(imgFile.GetBuffer(), 0, (int)(fs.Length));
                            using (System.Drawing.Image src = System.Drawing.Image.FromStream(imgFile)) imgLogo = new System.Drawing.Bitmap(src);
                            imgFile.Close();
                            fs.Close();
                        }
                        imgLogo = ResizeImage(imgLogo, new Size(53, 54));
                        imgLogo.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        peShareToolbar.Image = null;
                        break;
                }

                // The old file is deleted first. The write below uses FileMode.Create, so even when
                // the delete fails a shorter PNG does not keep the old file's trailing bytes.
                if (File.Exists(Program.appPath + localfile))
                {
                    try
                    {
                        File.Delete(Program.appPath + localfile);
                    }
                    catch (Exception Ex)
                    {
                        Program.WriteLog(Ex.ToString());
                    }
                }
                try
                {
                    // ms.ToArray returns every written byte whatever the stream position, so the
                    // whole PNG is written.
                    FileStream fs = new FileStream((Program.appPath + localfile), FileMode.Create, FileAccess.ReadWrite);
                    byte[] bytes = ms.ToArray();

                    fs.Write(bytes, 0, bytes.Length);
                    fs.Close();
                }
                catch (Exception Ex)
                {
                    Program.WriteLog(Ex.ToString());
                }
                // Each editor is reloaded from the file just written and stretched to fit. Here
                // the relative path starts with a backslash, while btnLoginLogoBrowse_Click passes
                // its path without one.
                switch (bgType)
                {
                    case ChangeBGImage.DMSLogo:
                        loadLogoImage((localfile), peShare, false);
                        peShare.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch;
                        break;
                    case ChangeBGImage.BodyBackground:
                        loadLogoImage((localfile), peShareBG, false);
                        peShareBG.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch;
                        break;
                    case ChangeBGImage.ToolbarStrip:
                        loadLogoImage((localfile), peShareToolbar, false);
                        peShareToolbar.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch;
                        break;
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// Same flow as setShareImage but for a single fixed target: the login-form background,
        /// resized to 339x264. Here the image is loaded with Image.FromFile instead of through a
        /// memory copy.
        /// </summary>
        private void btnLoginLogoBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                System.Windows.Forms.OpenFileDialog fileOpenDialog = new System.Windows.Forms.OpenFileDialog
                {
                    InitialDirectory = "c:\\",
                    Filter = "Image Files(*.png)|*.png"
                };
                if (fileOpenDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    System.Drawing.Image img = System.Drawing.Image.FromFile(fileOpenDialog.FileName);

                    System.Drawing.Image src = img;
                    img = ResizeImage(src, new Size(339, 264));
                    // Disposing the FromFile image after resizing releases the file lock GDI+
                    // holds on the chosen file for as long as that image lives.
                    src.Dispose();
                    MemoryStream ms = new MemoryStream();
                    img.Save(ms, System.Drawing.Imaging.ImageFormat.Png);

                    peLoginLogo.Image = null;

                    // This is deleted before writing as in setShareImage; FileMode.Create below
                    // truncates the file if the delete fails.
                    if (File.Exists(Program.appPath + "\\images\\loginform-background.png"))
                    {
                        try
                        {
                            File.Delete(Program.appPath + "\\images\\loginform-background.png");
                        }
                        catch (Exception Ex)
                        {
                            Program.WriteLog(Ex.ToString());
                        }
                    }
                    try
                    {
                        FileStream fs = new FileStream((Program.appPath + "\\images\\loginform-background.png"), FileMode.Create, FileAccess.ReadWrite);
                        byte[] bytes = ms.ToArray();

                        fs.Write(bytes, 0, bytes.Length);
                        fs.Close();
                    }
                    catch (Exception Ex)
                    {
                        Program.WriteLog(Ex.ToString());
                    }
                    // This path has no leading backslash, unlike the paths setShareImage passes to
                    // loadLogoImage.
                    loadLogoImage(("images\\loginform-background.png"), peLoginLogo, false);
                    peLoginLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch;
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// Shows a share row's cells in red once its EXPIREDT is earlier than the current local
        /// time. For example, an expiry of yesterday turns red and one of tomorrow keeps the
        /// default color.
        /// </summary>
        private void gvShare_RowCellStyle(object sender, RowCellStyleEventArgs e)
        {
            try
            {
                // A DBNull expiry leaves the row at its default color, and the check also avoids
                // Convert.ToDateTime throwing on DBNull.
                if (gvShare.GetRowCellValue(e.RowHandle, "EXPIREDT") == DBNull.Value) return;
                if (Convert.ToDateTime(gvShare.GetRowCellValue(e.RowHandle, "EXPIREDT")) < DateTime.Now)
                {
                    e.Appearance.ForeColor = System.Drawing.Color.Red;
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// Clears the login flag of the focused user and removes that row from the grid. If no row
        /// is focused, GetRowCellValue yields null and ToString throws. Any exception, including
        /// that one or a database error, ends the handler quietly without logging.
        /// </summary>
        private void btnClearConnection_Click(object sender, EventArgs e)
        {
            string userId = "";
            try
            {
                userId = gvUser.GetRowCellValue(gvUser.FocusedRowHandle, "USERID").ToString();
                string computerName = gvUser.GetRowCellValue(gvUser.FocusedRowHandle, "COMPUTERNAME").ToString();

                Program.objDB.OpenConnection();
                // Single quotes in the ID are doubled so the value stays inside the SQL string
                // literal. A null scalar converts to false and skips the confirmation.
                if (Convert.ToBoolean(Program.objDB.cmdExecuteScalar("SELECT LOGIN FROM USERMASTER WHERE USERID='" + userId.Replace("'", "''") + "'", false)))
                {
                    // The prompt appears only for a user currently marked as logged in, and
                    // answering No leaves the database and grid unchanged.
                    if (XtraMessageBox.Show(Program.Message("msg10").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.No) return;
                }
                // The flag is reset to '0' even when the user was not logged in, and only after
                // that is the grid row deleted.
                Program.objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET LOGIN='0' WHERE USERID='" + userId.Replace("'", "''") + "'", null, null, null, null);
                // After the delete, the button stays enabled only while rows remain, the same rule
                // gvUser_FocusedRowChanged applies.
                gvUser.DeleteRow(gvUser.FocusedRowHandle);
                if (gvUser.RowCount > 0)
                {
                    btnClearConnection.Enabled = true;
                }
                else
                {
                    btnClearConnection.Enabled = false;
                }
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Keeps the clear-connection button enabled only while the user grid has at least one row.
        /// </summary>
        private void gvUser_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            try
            {
                if (gvUser.RowCount > 0)
                {
                    btnClearConnection.Enabled = true;
                }
                else
                {
                    btnClearConnection.Enabled = false;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Saves the public-share watermark settings. When the box is checked, text mode (index 1)
        /// requires non-blank text before anything is written. The three settings ENFORCEWATERMARK,
        /// WATERMARKTYPE and WATERMARKTEXT go out as separate procedure calls in that order, so if
        /// one throws, the later calls are skipped and the error is logged.
        /// </summary>
        private void btnPublicShare_Click(object sender, EventArgs e)
        {
            if (this.chkPublicShare.Checked == true)
            {
                if (rdgWatermarkpdf.SelectedIndex == 1 && txtWatermark.Text.Trim() == "")
                {
                    XtraMessageBox.Show("Please enter text for watermark.", Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    this.txtWatermark.Focus();
                    return;
                }
                try
                {
                    // The two lists are parallel: the parameter name at index n in strValueName
                    // pairs with the value at index n in strValueProc.
                    ArrayList strValueName = new ArrayList();
                    ArrayList strValueProc = new ArrayList();

                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("ENFORCEWATERMARK");
                    strValueName.Add("TAGVAL");
                    strValueProc.Add("TRUE");
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);

                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                    strValueName = new ArrayList();
                    strValueProc = new ArrayList();
                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("WATERMARKTYPE");
                    strValueName.Add("TAGVAL");
                    // WATERMARKTYPE is sent as the integer SelectedIndex (0 or 1), whereas the
                    // unchecked branch sends the string "0".
                    strValueProc.Add(this.rdgWatermarkpdf.SelectedIndex);
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);

                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                    strValueName = new ArrayList();
                    strValueProc = new ArrayList();
                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("WATERMARKTEXT");
                    if (rdgWatermarkpdf.SelectedIndex == 1)
                    {
                        strValueName.Add("TAGVAL");
                        // The watermark text is converted through Convert_Propname_ID with dtIndex
                        // before storing. Any other mode stores null.
                        strValueProc.Add(Convert_Propname_ID(txtWatermark.Text.Trim(), dtIndex));
                    }
                    else
                    {
                        strValueName.Add("TAGVAL");
                        strValueProc.Add(System.DBNull.Value);
                    }
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);

                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                    if (rdgWatermarkpdf.SelectedIndex == 1)
                    {
                        // The same conversion runs again to obtain the ID that is stamped on the
                        // links.
                        string str = Convert_Propname_ID(txtWatermark.Text.Trim(), dtIndex); 

                        // The statement has no WHERE clause, so every SHARE_LINKS row gets
                        // WATERMARKPDF '1' and this ID. A null conversion result is written as an
                        // empty string.
                        Program.objDB.cmdExecuteNonQuery("UPDATE SHARE_LINKS SET WATERMARKPDF ='1', WATERMARKID='" + (str ?? "").Replace("'", "''") + "'", null, null, null, null);
                    }
                }
                catch (Exception Ex)
                {
                    Program.WriteLog(Ex.ToString());
                }
            }
            else
            {
                // When public share is unchecked, the three settings are reset to FALSE, "0" and
                // null. SHARE_LINKS rows are left as they are.
                try
                {
                    ArrayList strValueName = new ArrayList();
                    ArrayList strValueProc = new ArrayList();
                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("ENFORCEWATERMARK");
                    strValueName.Add("TAGVAL");
                    strValueProc.Add("FALSE");
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);
                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                    strValueName = new ArrayList();
                    strValueProc = new ArrayList();
                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("WATERMARKTYPE");
                    strValueName.Add("TAGVAL");
                    strValueProc.Add("0");
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);

                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                    strValueName = new ArrayList();
                    strValueProc = new ArrayList();
                    strValueName.Clear();
                    strValueProc.Clear();
                    strValueName.Add("TAGNAME");
                    strValueProc.Add("WATERMARKTEXT");
                    strValueName.Add("TAGVAL");
                    strValueProc.Add(System.DBNull.Value);
                    strValueName.Add("TAGPARAM");
                    strValueProc.Add(System.DBNull.Value);

                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", strValueName, strValueProc);

                }
                catch (Exception Ex)
                {
                    Program.WriteLog(Ex.ToString());
                }
            }
        }
        /// <summary>
        /// Index 0 disables the watermark text box and the values button, and index 1 enables them.
        /// Any other index, such as -1 for no selection, leaves their state unchanged.
        /// </summary>
        private void RdgWatermarkpdf_SelectedIndexChanged(object sender, EventArgs e)
        {

            if (rdgWatermarkpdf.SelectedIndex == 0)
            {
                txtWatermark.Enabled = false;
                btnWaterMarkValues.Enabled = false;
            }
            else if (rdgWatermarkpdf.SelectedIndex == 1)
            {
                btnWaterMarkValues.Enabled = true;
                txtWatermark.Enabled = true;

            }
        }
        /// <summary>
        /// The watermark label and radio group follow the checkbox. The text box and values button
        /// are enabled only when the box is checked and text mode (index 1) is selected, matching
        /// RdgWatermarkpdf_SelectedIndexChanged.
        /// </summary>
        private void ChkPublicShare_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                if (chkPublicShare.Checked == true)
                {
                    lblwatermark.Enabled = true;
                    rdgWatermarkpdf.Enabled = true;

                    if (rdgWatermarkpdf.SelectedIndex == 1)
                    {
                        txtWatermark.Enabled = true;
                        btnWaterMarkValues.Enabled = true;
                    }
                    else
                    {
                        txtWatermark.Enabled = false;
                        btnWaterMarkValues.Enabled = false;
                    }

                }
                else
                {
                    lblwatermark.Enabled = false;
                    rdgWatermarkpdf.Enabled = false;
                    txtWatermark.Enabled = false;
                    btnWaterMarkValues.Enabled = false;
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        private void BarSubIndex_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {

        }
        /// <summary>
        /// Appends the version placeholder to the watermark text. Blank or whitespace-only text is
        /// replaced outright, so "  " becomes "&lt;&lt;Doc. Version#&gt;&gt;", while "Draft "
        /// becomes "Draft &lt;&lt;Doc. Version#&gt;&gt;".
        /// </summary>
        private void TbtnDocsVers_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                if (txtWatermark.Text.Trim() == "")
                {
                    txtWatermark.Text = "<<Doc. Version#>>";
                }
                else
                {
                    txtWatermark.Text = txtWatermark.Text + "<<Doc. Version#>>";
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// Same rule as the version button, using the status placeholder. For example, "Rev "
        /// becomes "Rev &lt;&lt;Doc. Status&gt;&gt;".
        /// </summary>
        private void TbtnDocStatus_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                if (txtWatermark.Text.Trim() == "")
                {
                    txtWatermark.Text = "<<Doc. Status>>";
                }
                else
                {
                    txtWatermark.Text = txtWatermark.Text + "<<Doc. Status>>";
                }
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        /// <summary>
        /// Draws the background resource at (1,1) scaled by scaleFactor. For example, a 400x300
        /// bitmap with a factor of 1.25 is drawn at 500x375. Products are truncated toward zero by
        /// the short cast, and a fresh copy of the resource is made and disposed on every paint.
        /// </summary>
        private void groupControl5_Paint(object sender, PaintEventArgs e)
        {
            try
            {
                System.Drawing.Bitmap objBM = new System.Drawing.Bitmap(Properties.Resources.DVWebBackground);
                short BitMapWidth = (short)(objBM.Width * scaleFactor);
                short BitMapHeight = (short)(objBM.Height * scaleFactor);
                e.Graphics.DrawImage(objBM, new Rectangle(1, 1, BitMapWidth, BitMapHeight));
                objBM.Dispose();
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        private void groupControl6_Paint(object sender, PaintEventArgs e)
        {
        }
        /// <summary>
        /// Saves the login background color as a single Color element in images\Background.xml,
        /// overwriting any previous file. Empty picker text writes nothing.
        /// </summary>
        private void btnLoginBackground_Click(object sender, EventArgs e)
        {
            try
            {
                // Picker text is resolved in three ways. "Black" maps straight to 000000. A known
                // color name is converted to RGB hex, so "Red" gives R=255, G=0, B=0, which
                // becomes FF0000. Anything else is split on commas and each part becomes hex, so
                // "255,128,0" becomes FF8000.
                if (clrPicker.Text == "") return;
                string[] colors = clrPicker.Text.Split(',');
                string HexValue = "";
                if (clrPicker.Text == "Black")
                {
                    HexValue = "000000";
                }
                else if (System.Drawing.Color.FromName(clrPicker.Text).IsKnownColor)
                {
                    System.Drawing.Color named = System.Drawing.Color.FromName(clrPicker.Text);
                    HexValue = String.Format("{0:X2}{1:X2}{2:X2}", named.R, named.G, named.B);
                }
                else
                {
                    foreach (string s in colors)
                    {
                        int i = Convert.ToInt32(s);
                        // X2 sets only a minimum width, so a part above 255 adds more than two
                        // digits (300 becomes 12C). A non-numeric part throws a FormatException,
                        // which is logged, and no file is written.
                        HexValue += String.Format("{0:X2}", i);
                    }
                }

                StringWriter sw = new StringWriter();
                XmlTextWriter wr = new XmlTextWriter(sw) { Formatting = Formatting.Indented };
                // The XML text is built in memory, parsed into an XmlDocument, and then saved to
                // disk with the Color element as the root.
                wr.WriteStartDocument();
                wr.WriteElementString("Color", "#" + HexValue);
                wr.WriteEndDocument();
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.LoadXml(sw.ToString());
                xmlDoc.Save(Program.appPath + "\\images\\Background.xml");
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }

        /// <summary>
        /// Same color conversion as btnLoginBackground_Click, but it reads clrPickerSharedLink and
        /// writes a SharedColor root element to images\SharedLinkBackground.xml.
        /// </summary>
        private void btnSharedLinkBG_Click(object sender, EventArgs e)
        {
            try
            {
                if (clrPickerSharedLink.Text == "") return;
                string[] colors = clrPickerSharedLink.Text.Split(',');
                string HexValue = "";
                if (clrPickerSharedLink.Text == "Black")
                {
                    HexValue = "000000";
                }
                else if (System.Drawing.Color.FromName(clrPickerSharedLink.Text).IsKnownColor)
                {
                    System.Drawing.Color named = System.Drawing.Color.FromName(clrPickerSharedLink.Text);
                    HexValue = String.Format("{0:X2}{1:X2}{2:X2}", named.R, named.G, named.B);
                }
                else
                {
                    foreach (string s in colors)
                    {
                        int i = Convert.ToInt32(s);
                        HexValue += String.Format("{0:X2}", i);
                    }
                }



                StringWriter sw = new StringWriter();
                XmlTextWriter wr = new XmlTextWriter(sw) { Formatting = Formatting.Indented };
                wr.WriteStartDocument();
                wr.WriteElementString("SharedColor", "#" + HexValue);
                wr.WriteEndDocument();
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.LoadXml(sw.ToString());
                xmlDoc.Save(Program.appPath + "\\images\\SharedLinkBackground.xml");
            }
            catch (Exception Ex)
            {
                Program.WriteLog(Ex.ToString());
            }
        }
        #endregion UI

        /// <summary>
        /// Disposes the designer's components container only on an explicit dispose and only when
        /// it exists, then lets the base form release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
