/*
 * Runs the IIS and settings part of the web manager form. Grid row 0 starts or restarts a fixed
 * application pool and row 1 the site named by Program.WebSiteName, both through a fresh
 * ServerManager kept in the shared mgr field. The server-change button validates a server, builds
 * and tests a SQL connection, then writes the server, connection string and site name into
 * Web.config through Program.setXmlNode. Other handlers write single Web.config settings and
 * switch tabs from the tree. The watermark box is built from menu tokens: fixed date and time
 * tokens, and per-profile property menus built from dtIndex, whose <<name>> form
 * Convert_Propname_ID and Convert_PropID_NAME turn into property IDs and back.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;            
using System.Threading;
using System.Diagnostics;
using Microsoft.Web.Administration;
using IWshRuntimeLibrary;

using DevExpress.XtraBars;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;


namespace WebManager
{
    public partial class frmWebManager : DevExpress.XtraEditors.XtraForm
    {
        #region variable
        #endregion

        #region "event"       

        /// <summary>
        /// Returns at once when the focused row's Status already equals the running resource text.
        /// A null Status cell throws there, and the catch only logs it. Each click disposes the
        /// previous ServerManager and makes a new one, so the pool and site collections read the
        /// current IIS state.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            try
            {
                if(gvWeb.GetFocusedRowCellValue("Status").ToString()== Properties.Resources.ServiceStatus_Running)
                {
                    return;
                }
                if (mgr != null)
                {
                    mgr.Dispose();
                }
                mgr = new Microsoft.Web.Administration.ServerManager();
                
                int focusrow = gvWeb.FocusedRowHandle;
                // Row handle 0 is the application pool row and 1 the website row. Any other row
                // does nothing here except CommitChanges.
                switch (focusrow)
                {
                    case 0:
                        foreach (ApplicationPool pool in mgr.ApplicationPools)
                        {
                            // Names are compared case-insensitively by upper-casing both sides, so
                            // "apppool" and "APPPOOL" match.
                            if (pool.Name.ToUpper() == "MelranexAppPool".ToUpper())
                            {
                                pool.Start();
                                // If the status still reads "STOPPED" after Start, the method
                                // returns. The grid keeps its old values and CommitChanges is
                                // skipped.
                                if (getServiceStatus("MelranexAppPool").ToUpper() == "STOPPED")
                                {
                                    return;
                                }
                                // Marks the row running and sets the Start and Stopped cells to
                                // images 10 and 7 of imgIIService.
                                gvWeb.SetRowCellValue(0, "Status", Properties.Resources.ServiceStatus_Running);
                                gvWeb.SetRowCellValue(0, "Start", imgIIService.Images[10]);
                                gvWeb.SetRowCellValue(0, "Stopped", imgIIService.Images[7]);
                            }
                        }
                        break;
                    case 1:
                        foreach (Site site in mgr.Sites)
                        {
                            if (site.Name.ToUpper() == Program.WebSiteName.ToUpper())
                            {
                                site.Start();
                                if (getServiceStatus(Program.WebSiteName).ToUpper() == "STOPPED")
                                {
                                    return;
                                }
                                gvWeb.SetRowCellValue(1, "Status", Properties.Resources.ServiceStatus_Running);
                                gvWeb.SetRowCellValue(1, "Start", imgIIService.Images[10]);
                                gvWeb.SetRowCellValue(1, "Stopped", imgIIService.Images[7]);
                            }
                        }
                        break;
                }
                // Reached only when no early return happened. It commits pending configuration
                // changes through the same mgr instance.
                mgr.CommitChanges();                
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Unlike btnStart, there is no check of the grid's Status cell. The rebuilt ServerManager
        /// is used to stop the item only if its status is "STARTED", and then to start it only if
        /// its status reads "STOPPED".
        /// </summary>
        private void bntRestart_Click(object sender, EventArgs e)
        {
            try
            {
                if (mgr != null)
                {
                    mgr.Dispose();
                }
                mgr = new Microsoft.Web.Administration.ServerManager();
                
                int focusrow = gvWeb.FocusedRowHandle;
                switch (focusrow)
                {
                    case 0:
                        foreach (ApplicationPool pool in mgr.ApplicationPools)
                        {
                            if (pool.Name.ToUpper() == "MelranexAppPool".ToUpper())
                            {
                                if (getServiceStatus("MelranexAppPool").ToUpper() == "STARTED")
                                {
                                    pool.Stop();
                                    // SpinUntil has no timeout, so the calling thread keeps
                                    // polling getServiceStatus until the pool status is anything
                                    // other than "STOPPING". Only then does the "STOPPED" check
                                    // below run.
                                    SpinWait.SpinUntil(() => getServiceStatus("MelranexAppPool").ToUpper() != "STOPPING");
                                }
                                if (getServiceStatus("MelranexAppPool").ToUpper() == "STOPPED")
                                {
                                    pool.Start();
                                }
                                // The row is marked running after these checks whatever state they
                                // found, including when Start was not called.
                                gvWeb.SetRowCellValue(0, "Status", Properties.Resources.ServiceStatus_Running);
                                gvWeb.SetRowCellValue(0, "Start", imgIIService.Images[10]);
                                gvWeb.SetRowCellValue(0, "Stopped", imgIIService.Images[7]);
                            }
                        }
                        break;
                    case 1:
                        foreach (Site site in mgr.Sites)
                        {
                            if (site.Name.ToUpper() == Program.WebSiteName.ToUpper())
                            {
                                // For the site there is no wait after Stop. Start runs only if the
                                // very next status read already gives "STOPPED".
                                if (getServiceStatus(Program.WebSiteName).ToUpper() == "STARTED")
                                {
                                    site.Stop();
                                }
                                if (getServiceStatus(Program.WebSiteName).ToUpper() == "STOPPED")
                                {
                                    site.Start();
                                }
                                gvWeb.SetRowCellValue(1, "Status", Properties.Resources.ServiceStatus_Running);
                                gvWeb.SetRowCellValue(1, "Start", imgIIService.Images[10]);
                                gvWeb.SetRowCellValue(1, "Stopped", imgIIService.Images[7]);
                            }
                        }
                        break;
                }
                mgr.CommitChanges();
                
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Column 0 of the focused node is compared with each localized node caption in turn, and
        /// the first match picks the tab key passed to selectTab. A caption that matches none
        /// leaves the current tab unchanged.
        /// </summary>
        private void trMain_FocusedNodeChanged(object sender, FocusedNodeChangedEventArgs e)
        {
            try
            {
                if (e.Node[0].ToString() == Properties.Resources.tcMain_node_config.ToString())
                {
                    selectTab("CONFIGURATION");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_adv.ToString())
                {
                    selectTab("ADVANCE");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_share.ToString())
                {
                    selectTab("SHARE");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_siteinformation.ToString())
                {
                    selectTab("SITE");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_About.ToString())
                {
                    selectTab("ABOUT");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_Help.ToString())
                {
                    selectTab("HELP");
                }
                else if (e.Node[0].ToString() == Properties.Resources.tcMain_node_Image.ToString())
                {
                    selectTab("IMAGES");
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void hyperLinkEdit1_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {
                // A failure to launch, such as the program not being found, is logged and nothing
                // else happens.
                Process.Start("inetmgr.exe");
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// The steps run in a fixed order, and any failing step returns before Web.config is
        /// touched. First InitilizeConn sets Program.strConnectMode for the trimmed server name.
        /// Then Enterprise_Validate must report true. Then DATABASEINFORMATION must supply the
        /// database info. Then a SQL connection must open. Only after that are DocsServer, ConnStr
        /// and SiteName written.
        /// </summary>
        private void btnSrvChange_Click(object sender, EventArgs e)
        {
            try
            {
                Program.InitilizeConn(txtServerName.Text.Trim());

                if (Program.strConnectMode == Program.ConnMode.Disconnect || Program.strConnectMode == Program.ConnMode.Logoff)
                {
                    XtraMessageBox.Show(Program.Message("msg3").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    txtServerName.Focus();
                    Program.WriteLog("Cannot connect to specified Melranex server");
                    return;
                }
                // Only the text before the first '@' is parsed, so "True@x" passes and "False@x"
                // stops. Text that is neither true nor false makes Boolean.Parse throw, and the
                // outer catch logs it.
                if (Boolean.Parse((Program.Enterprise_Validate(txtServerName.Text.ToString().Trim())).Split('@')[0]) == false)
                {
                    XtraMessageBox.Show(Program.Message("msg6").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    txtServerName.Focus();
                    Program.WriteLog("Not valid web setup Enterprise validation return false");
                    return;
                }
                else
                {
                    string[] strInfo = null;
                    if (Program.DATABASEINFORMATION(ref strInfo))
                    {
                        // By the way strInfo is read: index 0 is the database name, 1 the SQL
                        // instance, 2 the stored password form, and 3 the value kept in
                        // Program.AD.
                        Program.dbName = strInfo[0].ToString();                       
                        Program.SQLinstaceName = strInfo[1].ToString();
                        // An empty stored password skips decryption, so Program.DBpwd keeps
                        // whatever value it already had.
                        if (strInfo[2].ToString() != "")
                        {
                            Program.DBpwd = GalbeRio.ModMain.DecryptStringWeb(strInfo[2].ToString(), "");                            
                        }
                        Program.AD = strInfo[3].ToString();
                        // Each pass rebuilds the connection string from the current Program
                        // fields, disposes the previous objDB and opens a new one. If it does not
                        // open, frmSQLconnect is shown. OK retries the loop, and any other result
                        // returns without writing Web.config.
                        while (true)
                        {
                            string sql_connection_string = "Data Source="+ Program.SQLinstaceName + ";Initial Catalog="+ Program.dbName + ";TrustServerCertificate=True;Encrypt=True;User Id=DVSBSA;Password="+Program.DBpwd+";Connect Timeout=0";
                            if (Program.objDB != null)
                            {
                                Program.objDB.Dispose();
                            }
                            Program.objDB = new DBOperation.clsSQLDBOperation(sql_connection_string);
                            if (Program.objDB.blnConOpen == false)
                            {
                                using (frmSQLconnect frm = new frmSQLconnect())
                                {
                                    if (frm.ShowDialog() != DialogResult.OK)
                                    {                                    
                                        return;
                                    }
                                }
                            }
                            else
                            {
                                break;
                            }                            
                        }
                        // This instance only tested the connection, so it is disposed before the
                        // config writes.
                        Program.objDB.Dispose();
                        Program.setXmlNode("add", "DocsServer", txtServerName.Text.ToString().Trim(), @"configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                        // ConnStr is written with strInfo[2], the stored password form, not the
                        // decrypted Program.DBpwd. It also adds MultipleActiveResultSets, which
                        // the test connection above lacks.
                        Program.setXmlNode("add", "ConnStr", "Data Source=" + Program.SQLinstaceName + ";TrustServerCertificate=True;Encrypt=True;Initial Catalog=" + Program.dbName + ";connect timeout=0;MultipleActiveResultSets=True;User ID=DVSBSA;Password=" + strInfo[2].ToString(), @"configuration/connectionStrings", "name", "connectionString", Program.appPath + "\\Web.config");

                        getWebsiteBindingInfo(Program.WebSiteName);
                        // SiteName takes the form's strWebsiteName field after
                        // getWebsiteBindingInfo has run for Program.WebSiteName.
                        Program.setXmlNode("add", "SiteName", strWebsiteName, @"configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
                        XtraMessageBox.Show(Program.Message("msg7").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Information);
                        // objDB was disposed above but is not null, so this branch runs and
                        // creates a new operation object with the decrypted password. If the
                        // constructor throws, the error is dropped and objDB keeps the disposed
                        // instance.
                        if (Program.objDB != null)
                        {
                            try
                            {
                                Program.objDB = new DBOperation.clsSQLDBOperation("Data Source=" + Program.SQLinstaceName + ";TrustServerCertificate=True;Encrypt=True;Initial Catalog=" + Program.dbName + ";connect timeout=0;MultipleActiveResultSets=True;User ID=DVSBSA;Password=" + Program.DBpwd);
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }
                    else
                    {
                        XtraMessageBox.Show(Program.Message("msg3").ToString(), Properties.Resources.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        txtServerName.Focus();
                        Program.WriteLog("Cannot connect to specified Melranex server because Melranex can't find database information");
                    }
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// While blnSpinFirstClick is true, value changes are not written. Otherwise the spinner
        /// value becomes the timeout attribute of the sessionState element whose mode is InProc
        /// under system.web.
        /// </summary>
        private void spSession_EditValueChanged(object sender, EventArgs e)
        {
            try
            {
                if (!blnSpinFirstClick)
                {
                    Program.setXmlNode("sessionState", "InProc", spSession.Value.ToString(), @"configuration/system.web", "mode", "timeout", Program.appPath + "\\Web.config");
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Writes the lookup's EditValue as the LNCulture appSetting. A null EditValue throws on
        /// ToString, and the catch logs it without writing.
        /// </summary>
        private void btnCulture_Click(object sender, EventArgs e)
        {
            try
            {
                Program.setXmlNode("add", "LNCulture", leCulture.EditValue.ToString(), @"configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// For example, 5 becomes 5 * 1024 * 1024 = 5242880. Text that is not a whole number makes
        /// Convert.ToInt64 throw, and the catch logs it with nothing written.
        /// </summary>
        private void btnFileSize_Click(object sender, EventArgs e)
        {
            try
            {
                // The box shows megabytes; MaxSize is stored in bytes, as the Save button stores it.
                Program.setXmlNode("add", "MaxSize", (Convert.ToInt64(txtFileSize.Text.Trim()) * 1024 * 1024).ToString(), @"configuration/appSettings", "key", "value", Program.appPath + "\\Web.config");
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Appends the clicked item's Tag token to the watermark text. If the box holds only
        /// whitespace, the token replaces that text instead. For example, "" plus
        /// "&lt;&lt;DD&gt;&gt;" gives "&lt;&lt;DD&gt;&gt;", and "Copy " plus "&lt;&lt;YYYY&gt;&gt;"
        /// gives "Copy &lt;&lt;YYYY&gt;&gt;".
        /// </summary>
        private void mnuitem_click(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (txtWatermark.Text.Trim() == "")
                {
                    txtWatermark.Text = e.Item.Tag.ToString();
                }
                else
                {
                    txtWatermark.Text = txtWatermark.Text + e.Item.Tag.ToString();
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }
        /// <summary>
        /// Same appending rule as mnuitem_click, but it uses Caption. CreateIndexmenus sets Caption
        /// to "&lt;&lt;PROPERTYNAME&gt;&gt;" and puts the property ID in Name, so the watermark
        /// receives names that Convert_Propname_ID can later turn into IDs.
        /// </summary>
        private void Indexmnuitem_click(object sender, ItemClickEventArgs e)
        {
            try
            {
                
                if (txtWatermark.Text.Trim() == "")
                {
                    txtWatermark.Text = e.Item.Caption.ToString();
                }
                else
                {
                    txtWatermark.Text = txtWatermark.Text + e.Item.Caption.ToString();
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }


        #endregion

        #region "Function"       
      
        /// <summary>
        /// Replaces every PROPERTYID that occurs in txt with its &lt;&lt;PROPERTYNAME&gt;&gt;. Longer
        /// IDs are replaced first, so an ID that is part of another cannot break it up. For example,
        /// with ID "7" named "Dept", "A7" becomes "A&lt;&lt;Dept&gt;&gt;". An empty txt returns ""
        /// without reading the table.
        /// </summary>
        private string Convert_PropID_NAME(string txt,DataTable dtIndex)
        {
            if (txt == "")
            {
                return "";
            }

            // Select() with no filter returns every row as a new array. Sorting it changes only
            // the processing order, not the row order of dtIndex.
            DataRow[] rows = dtIndex.Select();
            Array.Sort(rows, (a, b) => b["PROPERTYID"].ToString().Length.CompareTo(a["PROPERTYID"].ToString().Length));
            for (int i = 0; i < rows.Length; i++)
            {
                if (txt.Contains(rows[i]["PROPERTYID"].ToString()))
                {
                    txt = txt.Replace(rows[i]["PROPERTYID"].ToString(), "<<" + rows[i]["PROPERTYNAME"].ToString() + ">>");
                }
            }
            return txt;


        }
        /// <summary>
        /// Does the reverse of Convert_PropID_NAME, in table row order. Each
        /// "&lt;&lt;PROPERTYNAME&gt;&gt;" is replaced by its PROPERTYID, so with Dept = 7,
        /// "A&lt;&lt;Dept&gt;&gt;" becomes "A7". Text without markers, and names not in the table,
        /// stay as they are. An empty txt returns "" without reading the table.
        /// </summary>
        private string Convert_Propname_ID(string txt, DataTable dtIndex)
        {
            if (txt == "")
            {
                return "";
            }

            for (int i = 0; i < dtIndex.Rows.Count; i++)
            {
                txt = txt.Replace("<<" + dtIndex.Rows[i]["PROPERTYNAME"].ToString() + ">>", dtIndex.Rows[i]["PROPERTYID"].ToString());
            }
            return txt;


        }
        #endregion
        #region "MenuOP"

        /// <summary>
        /// Both submenus are cleared first, so calling this again rebuilds them rather than adding
        /// duplicates. Each item stores its token in Tag, which mnuitem_click inserts. The Caption
        /// is only the label shown in the menu.
        /// </summary>
        private void CreateMenus()
        {
            try
            {               
               
                // Clearing the links alone does not clear the mnu* fields. They are reassigned
                // below to new BarButtonItem objects.
                barSubDate.ItemLinks.Clear();
                barsubtime.ItemLinks.Clear();
                
                // Date tokens go to barSubDate, and the time tokens from mnuHHmmss onward go to
                // barsubtime.
                mnuDDMMYYYY = new BarButtonItem();
                mnuDDMMYYYY.Caption = "{DD-MM-YYYY}-Date";
                mnuDDMMYYYY.Tag = "<<DD-MM-YYYY>>";                
                mnuDDMMYYYY.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuDDMMYYYY);
               
                mnuMMDDYYYY = new BarButtonItem();
                mnuMMDDYYYY.Caption = "{MM-DD-YYYY}-Date";
                mnuMMDDYYYY.Tag = "<<MM-DD-YYYY>>";                
                mnuMMDDYYYY.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuMMDDYYYY);

                mnuYYYYMMDD = new BarButtonItem();
                mnuYYYYMMDD.Caption = "{YYYY-MM-DD}-Date";
                mnuYYYYMMDD.Tag = "<<YYYY-MM-DD>>";                
                mnuYYYYMMDD.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuYYYYMMDD);
                

                mnuDD = new BarButtonItem();
                mnuDD.Caption = "{DD}-Day of month (01-28/29/30/31)";
                mnuDD.Tag = "<<DD>>";
                mnuDD.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuDD);

                mnuDDD = new BarButtonItem();
                mnuDDD.Caption = "{DDD}-Day of week (Mon-Sun)";
                mnuDDD.Tag = "<<DDD>>";
                mnuDDD.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuDDD);

                mnuMM = new BarButtonItem();
                mnuMM.Caption = "{MM}-Month (01-12)";
                mnuMM.Tag = "<<MM>>";               
                mnuMM.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuMM);

                mnuMMM = new BarButtonItem();
                mnuMMM.Caption = "{MMM}-Month (Jan-Dec)";
                mnuMMM.Tag = "<<MMM>>";                
                mnuMMM.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuMMM);

                mnuYY = new BarButtonItem();
                mnuYY.Caption = "{YY}-Year (Short)";
                mnuYY.Tag = "<<YY>>";                
                mnuYY.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuYY);

                mnuYYYY = new BarButtonItem();
                mnuYYYY.Caption = "{YYYY}-Year (Full)";
                mnuYYYY.Tag = "<<YYYY>>";               
                mnuYYYY.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barSubDate.ItemLinks.Add(mnuYYYY);

                mnuHHmmss = new BarButtonItem();
                mnuHHmmss.Caption = "{HH:mm:ss}-Time(24-Hour format)";
                mnuHHmmss.Tag = "<<HH:mm:ss>>";               
                mnuHHmmss.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuHHmmss);

                mnuhhmmsstt = new BarButtonItem();
                mnuhhmmsstt.Caption = "{hh:mm:ss tt}-Time (12-hour format)";
                mnuhhmmsstt.Tag = "<<hh:mm:ss tt>>";               
                mnuhhmmsstt.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuhhmmsstt);

                mnuHH = new BarButtonItem();
                mnuHH.Caption = "{HH}-Hour(24-hour format)";
                mnuHH.Tag = "<<HH>>";                
                mnuHH.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuHH);

                mnuhh1 = new BarButtonItem();
                mnuhh1.Caption = "{hh}-Hour(12-hour format)";
                mnuhh1.Tag = "<<hh>>";                
                mnuhh1.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuhh1);

                mnuMinute = new BarButtonItem();
                mnuMinute.Caption = "{mm}-Minute";
                mnuMinute.Tag = "<<mm>>";                
                mnuMinute.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuMinute);

                // The last two items use the constructor that takes barManager1 and the caption.
                // The earlier items are made with the parameterless constructor and given a
                // Caption afterwards.
                mnuss = new BarButtonItem(this.barManager1, "{ss}-Second");
                mnuss.Tag = "<<ss>>";                
                mnuss.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnuss);
                
                mnutt = new BarButtonItem(this.barManager1, "{tt}-AM/PM");
                mnutt.Tag = "<<tt>>";
                mnutt.ItemClick += new ItemClickEventHandler(mnuitem_click);
                barsubtime.ItemLinks.Add(mnutt);
                
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        #region"add Indexvalue Menu"

        /// <summary>
        /// Builds one submenu per run of equal PROFILEID values, read in the row order of dtIndex.
        /// A new submenu starts whenever the ID differs from the previous row's. Rows with profiles
        /// A, A, B give two submenus, and A, B, A gives three. Nothing happens if BarSubIndex is
        /// null.
        /// </summary>
        private void CreateIndexmenus()
        {
            try
            {
                if(BarSubIndex!=null)
                {
                    BarSubIndex.ItemLinks.Clear();
                    // This first BarSubItem is never added to a menu. The first row always creates
                    // a new one, because profileid starts as "".
                    BarSubItem barsubitem1 = new BarSubItem();
                    string profileid = "";
                    foreach (DataRow dr in dtIndex.Rows)
                    {
                        // Because of the empty-string test, every row whose PROFILEID is itself ""
                        // starts its own submenu, since profileid is "" again after such a row.
                        if (profileid == "" || profileid != dr["PROFILEID"].ToString())
                        {
                            barsubitem1 = new BarSubItem();
                            barsubitem1.Caption = dr["PROFILENAME"].ToString();
                            barsubitem1.Tag = dr["PROFILEID"].ToString();
                            BarSubIndex.ItemLinks.Add(barsubitem1);

                        }
                        BarButtonItem barbutton = new BarButtonItem();
                        barbutton.Caption = "<<" + dr["PROPERTYNAME"].ToString() + ">>";
                        // The property ID goes into Name, and the visible Caption holds the
                        // <<name>> token that Indexmnuitem_click appends.
                        barbutton.Name = dr["PROPERTYID"].ToString();
                        barbutton.ItemClick += new ItemClickEventHandler(this.Indexmnuitem_click);
                        barsubitem1.ItemLinks.Add(barbutton);
                        profileid = dr["PROFILEID"].ToString();                       
                    }
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        #endregion
        #endregion

        #region "Image tab"
        /// <summary>
        /// Each call replaces cmbIcon with a new image combo repository item. It adds one item per
        /// image in imgIIService, with an empty description and both the value and the image index
        /// set to i. For three images that gives values 0, 1 and 2 showing images 0, 1 and 2.
        /// </summary>
        private void FillIcon()
        {
            try
            {
                cmbIcon = new DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox();
                for (var i = 0; i < imgIIService.Images.Count; i++)
                {
                    cmbIcon.Items.AddRange(new object[] {
            new DevExpress.XtraEditors.Controls.ImageComboBoxItem("", (object)i, (int)i)
               ,
                    });
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }
        #endregion

        #region webmanager
        #endregion
    }
}
