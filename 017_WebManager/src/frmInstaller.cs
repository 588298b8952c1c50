/*
 * Runs a setup wizard that publishes the web application on the local IIS, either as a new site or
 * as an application under an existing site. On load, the form fills the existing-site list from
 * IIS and proposes a URL from the machine's first DNS address; the radio groups switch which panel
 * is shown, and the KeyUp handlers keep the previewed URL in step with the text boxes. Pressing
 * Next checks the input, connects to and validates the named server, and tests the database
 * details. It then writes Web.config, creates the pool and the site or application, copies images,
 * sets folder rights, installs certificates and runs a runtime installer. btnNext_Click sets
 * strSelectedSite and webSite before ReadWriteWebconfig reads them, so that order must be kept.
 */
using System;
using System.Net;
using System.IO;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using System.Xml;
using IWshRuntimeLibrary;
using System.Diagnostics;
using INIT = WebManager.Properties.Resources;
using System.Net.NetworkInformation;
using DBOperation;
using System.Security;
using System.Reflection.Emit;
using System.Security.Cryptography.X509Certificates;
using System.Linq;
using Microsoft.Web.Administration;
using DevExpress.XtraEditors;

namespace WebManager
{
    public partial class frmInstaller : DevExpress.XtraEditors.XtraForm
    {
        public frmInstaller()
        {
            InitializeComponent();
        }

        #region Variables
        /// <summary>
        /// Replaced by a new ServerManager in each method that touches IIS. addApplicationPool also
        /// overwrites and commits through this field, which is why both branches of btnNext_Click
        /// create a fresh manager after calling it.
        /// </summary>
        private ServerManager mgr = null;
        /// <summary>
        /// Upper-cased IIS site names, used by btnNext_Click for a case-insensitive check that the
        /// new site's name is free. It is filled on load and again on each refresh without being
        /// cleared, so it can hold repeats; Contains is not affected by them.
        /// </summary>
        private ArrayList siteList = new ArrayList();
        /// <summary>
        /// Last http or https URL built by cmbExistingSite_SelectedValueChanged.
        /// txtApplicationName_KeyUp keeps the part up to its last slash and appends the typed
        /// application name.
        /// </summary>
        private string URL;
        private string NewURL;
        /// <summary>
        /// Compared with a backspace string in both KeyUp handlers, to choose between trimming one
        /// character from the preview and rebuilding it.
        /// </summary>
        private string keyPres;
        /// <summary>
        /// The public URL of the installation. ReadWriteWebconfig writes it as SiteName to
        /// Web.config and, when none is stored yet, as WEBHOST to the database; btnNext_Click sets
        /// it just before that call.
        /// </summary>
        private string strSelectedSite;
        /// <summary>
        /// This is written to Web.config as WebSite. It is "EvlaVia" for a new site or the
        /// chosen existing site's name.
        /// </summary>
        string webSite = "";
        #endregion
        
        #region Eventhandler
        //Function to set the activity of the radiobutton for new site creation
        private void rgNewSite_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Index 0 is the only item of this group, so this runs when the new-site option is
                // picked. Clearing the other group makes the two single-item groups act as one
                // choice.
                if (rgNewSite.SelectedIndex ==0) 
                { 
                    this.rgExistingWebsite.SelectedIndex =-1;
                    this.pnlNewSite.Visible =true;
                    this.pnlNewSite.BringToFront(); 
                    this.pnlExistingSite.Visible =false ;
                    this.pnlExistingSite.SendToBack ();
                    // The preview is rebuilt from the current host text, so it matches the text
                    // box whenever the panel reappears.
                    NewURL = "http://"+this.txtSiteName.Text ;	
                    this.lblNewUrl.Text = NewURL;
                 }   
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        //Function to set the activity of the radiobutton for existing site selection
        private void rgExistingWebsite_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Pairs with rgNewSite_SelectedIndexChanged but only switches visibility; txtUrl
                // keeps whatever the site combo last put there.
                if (rgExistingWebsite.SelectedIndex ==0)
                {
                    this.rgNewSite.SelectedIndex =-1;
                    this.pnlExistingSite.Visible =true;
                    this.pnlNewSite.Visible =false;
                }   
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }

        //Function to declare the control variables  at load
        private void frmInstaller_Load(object sender, EventArgs e)
        {
            try
            {
                Program.WriteLog("Melranex web Setup configure wizard start");
                Program.Applocation();
                Program.LoadApplicationIcon(this);
                // Selecting the new-site option raises rgNewSite_SelectedIndexChanged, so the
                // new-site panel is the one shown at start.
                this.rgNewSite.SelectedIndex = 0;
                // Each IIS site name goes to the combo for display and, upper-cased, to siteList
                // for the duplicate check.
                ServerManager mgrs = new ServerManager();
                SiteCollection sites = mgrs.Sites;
                foreach (Site site in sites)
                {
                    cmbExistingSite.Properties.Items.Add(site.Name);
                    siteList.Add(site.Name.ToUpper()); 
                }   
                if (cmbExistingSite.Properties.Items.Count > 0)
                {   
                    // Selecting the first site raises cmbExistingSite_SelectedValueChanged, which
                    // fills the application name and txtUrl. With no sites, both stay empty.
                    cmbExistingSite.SelectedIndex = 0; 
                }
                // The first address DNS returns for this machine becomes the default host; which
                // address comes first is up to the resolver. An empty address list throws, and the
                // catch only logs it, leaving the later defaults unset.
                this.txtSiteName.Text =System.Net.Dns.GetHostByName(System.Environment.MachineName).AddressList[0].ToString ();
                NewURL = "http://"+this.txtSiteName.Text ;
                this.lblNewUrl.Text = NewURL;
                // IsServerSameMachine tries a connection to localhost. On success the server box
                // is prefilled; otherwise it is left for the user to fill in.
                if (IsServerSameMachine() == true)
                {    
                    this.txtServerName.Text = "localhost"; 
                }
                
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        //public function to LoadInfo
        public bool LoadInfo()
        {
            try
            {

                // Repeats the defaults of frmInstaller_Load without touching the site list.
                // Returns true only when the localhost connection succeeds, and false when it does
                // not or when any step throws.
                this.rgNewSite.SelectedIndex = 0;
                this.txtSiteName.Text = System.Net.Dns.GetHostByName(System.Environment.MachineName).AddressList[0].ToString();
                NewURL = "http://" + this.txtSiteName.Text;
                this.lblNewUrl.Text = NewURL;
                if (IsServerSameMachine() == true)
                { this.txtServerName.Text = "localhost"; }
                else
                {
                    // When localhost cannot be reached, the server box is left as it was.
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
                return false;
            }
        }

        //Function to register IIS
        private void registerIIS()
        {
            try
            {
                //check if is 64 bit os
                string strCmdText = Environment.GetFolderPath(Environment.SpecialFolder.Windows).ToString() + @"\Microsoft.NET";
                // Chooses the Framework64 or Framework folder under the Windows directory's
                // Microsoft.NET, e.g. C:\Windows\Microsoft.NET\Framework64.
                if (is64Bit())
                {
                    strCmdText += @"\Framework64";
                }
                else
                {
                    strCmdText += @"\Framework";
                }
                //get the .net framework 4.0 folder
                DirectoryInfo directory = new DirectoryInfo(strCmdText);
                // The first subfolder whose name starts with "v4." is used, in the order
                // GetDirectories returns them. If none matches, the path stays at the Framework
                // folder, the exe path built below does not exist, and Start throws into the
                // catch.
                foreach (DirectoryInfo folder in directory.GetDirectories())
                {
                    if (folder.Name.ToString().StartsWith("v4."))
                    {
                        //Get the .net framework folder path
                        strCmdText = folder.FullName;
                        break;
                    }
                }
                //aspnet_regiis -ir
                strCmdText = strCmdText + @"\aspnet_regiis.exe";
                Process IISRegisterProcess = new Process();
                System.Diagnostics.ProcessStartInfo processStartInfo = new System.Diagnostics.ProcessStartInfo();
                processStartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                processStartInfo.FileName = strCmdText;
                processStartInfo.Arguments = "-ir";
                IISRegisterProcess.StartInfo = processStartInfo;
                // The registration process is started hidden and not awaited, so the checks in
                // btnNext_Click go on while it may still be running.
                IISRegisterProcess.Start();
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        public  bool is64Bit()
        {
            bool returnVal = false;
            // The result is true exactly when the ProgramFiles(x86) environment variable exists,
            // even if it is empty, because a non-empty value is also non-null.
            if(System.Environment.GetEnvironmentVariable("ProgramFiles(x86)") != null || !string.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("ProgramFiles(x86)")))
                returnVal = true;
            return returnVal;
        }

        //Function to add site and application pool
        public void btnNext_Click(object sender, EventArgs e)
        {
            try
            {
                // ASP.NET registration runs before any input is checked and is repeated on every
                // press of Next, including presses that fail validation.
                registerIIS();
                // Only emptiness is tested for the server and the port. Any other port text is
                // passed unchanged into the binding string and the URLs.
                if (this.txtServerName.Text.Trim() =="")
                {
                    XtraMessageBox.Show(this, INIT.msg1, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txtServerName.Focus();
                    return;
                }   
                if (this.txtPortNo.Text.Trim() == "")
                {
                    XtraMessageBox.Show(this, INIT.msg2, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txtPortNo.Focus();
                    return; 
                }   
                // InitilizeConn sets Program.strConnectMode. Disconnect or Logoff means the named
                // server could not be reached, and setup stops with focus on the server box.
                Program.InitilizeConn(txtServerName.Text.Trim());
                if (Program.strConnectMode == Program.ConnMode.Disconnect || Program.strConnectMode == Program.ConnMode.Logoff)
                {
                    XtraMessageBox.Show(this, INIT.msg3, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txtServerName.Focus();
                    Program.WriteLog("Cannot connect to specified Melranex server");
                    return;
                }
                // Enterprise_Validate returns text whose part before the first '@' must parse as a
                // boolean. For example, "false@..." stops setup with msg6, and text that does not
                // parse throws into the outer catch.
                if (bool.Parse(Program.Enterprise_Validate(this.txtServerName.Text.ToString().Trim()).Split('@')[0].ToString()) == false)
                {
                    XtraMessageBox.Show(this, INIT.msg6, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txtServerName.Focus();
                    Program.WriteLog("Not valid web setup Enterprise validation return false");
                    return;
                }

                string[] DBData = null;
                // On success, DBData holds the database name, the SQL instance, an encrypted
                // password and a fourth value copied to Program.AD, in that order.
                if (Program.DATABASEINFORMATION(ref DBData))
                {
                    if (DBData != null)
                    {
                        Program.dbName = DBData[0].ToString();
                        Program.SQLinstaceName = DBData[1].ToString();
                        // An empty stored password is not decrypted, so Program.DBpwd keeps its
                        // earlier value.
                        if (DBData[2].ToString() != "")
                        {
                            Program.DBpwd = GalbeRio.ModMain.DecryptStringWeb(DBData[2].ToString(), "");
                        }
                        Program.AD = DBData[3].ToString();
                        // Loops until a connection opens. Each pass rebuilds the connection string
                        // from the Program fields, so a retry uses any values changed while
                        // frmSQLconnect was open. OK retries; any other result ends setup without
                        // a message.
                        while (true)
                        {
                            string connStr = "Data Source=" + Program.SQLinstaceName + ";Initial Catalog=" + Program.dbName + ";TrustServerCertificate=True;Encrypt=True;User Id=DVSBSA;Password=" + Program.DBpwd + ";Connect Timeout=0";
                            // The previous connection object is disposed before a new one replaces
                            // it.
                            if (Program.objDB != null)
                            {
                                Program.objDB.Dispose();
                            }
                            Program.objDB = new clsSQLDBOperation(connStr);
                            if (!Program.objDB.blnConOpen)
                            {
                                frmSQLconnect ObjfrmSQLconnect = new WebManager.frmSQLconnect();
                                if (ObjfrmSQLconnect.ShowDialog() == DialogResult.OK)
                                {
                                    continue;
                                }
                                return;
                            }
                            break;
                        }
                        // This connection only proves the details work; ReadWriteWebconfig opens
                        // its own.
                        Program.objDB.Dispose();
                    }
                    else
                    {
                        XtraMessageBox.Show(this, INIT.msg3, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        this.txtServerName.Focus();
                        Program.WriteLog("Cannot connect to specified Melranex server because Melranex can't find database information");
                        return;
                    }
                }
                else
                {
                    // A false return and a null array both end setup with the same message and log
                    // line.
                    XtraMessageBox.Show(this, INIT.msg3, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txtServerName.Focus();
                    Program.WriteLog("Cannot connect to specified Melranex server because Melranex can't find database information");
                    return;
                }


                // New-site branch. The site name is fixed, so setup stops if an IIS site with that
                // name already exists in any casing.
                if (rgNewSite.SelectedIndex ==0)
                {
                    webSite = "EvlaVia";
                    if (siteList.Contains(webSite.ToUpper()))
                    {
                         XtraMessageBox.Show(this, INIT.msg4, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                         return;
                    }
                    strSelectedSite = this.lblNewUrl.Text.ToString();
                    if (this.txtPortNo.Text.ToString().Trim() != "80")
                    { 
                        strSelectedSite = strSelectedSite + ":" + this.txtPortNo.Text.ToString().Trim();
                    }
                    // Web.config and the database are written before IIS is changed, so a failure
                    // while creating the site leaves them already updated.
                    ReadWriteWebconfig();
                    addApplicationPool();
                    mgr = new ServerManager();
                    string siteip;
                    // Loopback names or the machine name are replaced by the machine's first DNS
                    // address, so the binding carries an address rather than a name.
                    if (this.txtSiteName.Text.Trim().ToUpper().Contains("LOCALHOST") || this.txtSiteName.Text.Contains("127.0.0.1") || this.txtSiteName.Text.ToString().Trim() == System.Environment.MachineName.ToString()) 
                    { 
                        siteip= System.Net.Dns.GetHostByName(System.Environment.MachineName).AddressList[0].ToString() ; 
                    } 
                    else 
                    { 
                        siteip=this.txtSiteName.Text.ToString(); 
                    }
                    Site newMelranexSite = mgr.Sites.Add(webSite, "http", "*:" + this.txtPortNo.Text.ToString() + ":" + siteip, Program.appPath);
                    // New applications in the site default to the pool that addApplicationPool
                    // created or found.
                    newMelranexSite.ApplicationDefaults.ApplicationPoolName = "MelranexAppPool";
                    mgr.CommitChanges();
                }
                else if (rgExistingWebsite.SelectedIndex ==0)
                {
                    string strPort = "";
                    string strProtocol = "";
                    try
                    {
                        strSelectedSite = this.txtUrl.Text.ToString();
                        mgr = new ServerManager();
                        this.webSite = this.cmbExistingSite.Text.ToString();
                        string baseUrl = this.txtUrl.Text.ToString();
                        int hostEnd = baseUrl.IndexOf("/", baseUrl.IndexOf("//") + 2);
                        if (hostEnd < 0) { hostEnd = baseUrl.Length; }
                        // The site is matched case-insensitively against the combo text, and
                        // bindings without an endpoint are skipped.
                        foreach (Site site in mgr.Sites)
                        {
                            if (site.Name.ToUpper() == this.cmbExistingSite.Text.ToString().ToUpper())
                            {
                                foreach (Microsoft.Web.Administration.Binding binding in site.Bindings)
                                {
                                    if (binding.EndPoint != null)
                                    {
                                        strPort = binding.EndPoint.Port.ToString();
                                        strProtocol = binding.Protocol.ToString();
                                        if (strProtocol == "http" || strProtocol == "https") { strSelectedSite = baseUrl; }
                                        // The port is inserted after the host only when it is not the
                                        // default for the binding's scheme (80 for http, 443 for
                                        // https). The last http/https binding of the chosen site, the
                                        // one txtUrl was built from, determines the port.
                                        if (strPort.ToString() != "80" && strProtocol == "http")
                                        {
                                            strSelectedSite = baseUrl.Insert(hostEnd, ":" + strPort.ToString());
                                        }
                                        else if (strPort != "443" && strProtocol == "https")
                                        {
                                            strSelectedSite = baseUrl.Insert(hostEnd, ":" + strPort.ToString());
                                        }
                                    }
                                }
                            }
                        }
                        // As in the new-site branch, the configuration is written before IIS is
                        // touched, so a duplicate path found below still leaves Web.config
                        // rewritten.
                        ReadWriteWebconfig();
                        addApplicationPool();
                        mgr = new ServerManager();
                        // The virtual path is "/" plus the trimmed application name, e.g. "/Docs".
                        // A path already in the site makes Add throw, and the catch below turns
                        // that into msg5.
                        Microsoft.Web.Administration.Application newMelranexSite = mgr.Sites[this.cmbExistingSite.Text.ToString()].Applications.Add("/" + this.txtApplicationName.Text.Trim(), Program.appPath);
                        newMelranexSite.ApplicationPoolName = "MelranexAppPool";
                        mgr.CommitChanges();
                    }
                    catch (Exception ex)
                    {
                        // Only the duplicate-path message is matched by its exact text and shown
                        // to the user. Any other exception in this block is passed on to the outer
                        // catch, so setup does not continue with the steps below.
                        if (ex.Message.ToString() == "The specified path already exists.")
                        {
                            XtraMessageBox.Show(this, INIT.msg5, INIT.msgHeader, MessageBoxButtons.OK, MessageBoxIcon.Error);
                            Program.WriteLog("The specified path already exists.");
                            return;
                        }
                        throw;
                    }
                }
                // Reached after either branch succeeds, and also when neither radio option is
                // selected, since then both branches are skipped.
                copyOriginalImages();
                folderRight();
                InstallCerts();
                //for CVC2010
                ForChilkat_VC2010();
                
                // When the form is shown with ShowDialog, this closes it with OK; each earlier
                // return leaves the form open for another try.
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                // Any exception ends setup here with two log lines and no message to the user, and
                // the form stays open.
                Program.WriteLog("Fail to create a web-site");
                Program.WriteLog(ex.ToString());
            }
        }
        //update webhost to myself        
        private void UpdateWebHost()
        {
            // Builds the WEBHOST value. For a new site, the port is added to the previewed URL
            // unless it is the scheme's default; for an existing site, txtUrl is used as shown.
            Uri Myuri;
            string strPort = "";
            if (rgNewSite.SelectedIndex == 0)
            {
                Myuri = new Uri(this.lblNewUrl.Text.Trim());
                strPort = this.txtPortNo.Text.Trim();
            }
            else
            {
                Myuri = new Uri(this.txtUrl.Text.Trim());
            }
            string scheme = Myuri.GetComponents(UriComponents.Scheme, UriFormat.SafeUnescaped);
            try
            {
                ArrayList alParamName = new ArrayList();
                ArrayList alParamVal = new ArrayList();
                alParamName.Clear();
                alParamVal.Clear();
                alParamName.Add("TAGNAME");
                alParamVal.Add("WEBHOST");
                alParamName.Add("TAGVAL");
                if (rgNewSite.SelectedIndex == 0)
                {
                    if (strPort != "80" && scheme == "http")
                    {
                        alParamVal.Add(this.lblNewUrl.Text.Trim() + ":" + strPort);
                    }
                    else if (strPort != "443" && scheme == "https")
                    {
                        alParamVal.Add(this.lblNewUrl.Text.Trim() + ":" + strPort);
                    }
                    else
                    {
                        alParamVal.Add(this.lblNewUrl.Text.Trim()); 
                    }
                }
                else
                {
                    alParamVal.Add(this.txtUrl.Text.Trim());
                }
                alParamName.Add("TAGPARAM");
                alParamVal.Add(DBNull.Value);
                // The two lists are paired by position, so each name must be added in the same
                // order as its value; TAGPARAM is sent as a database null.
                Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", alParamName, alParamVal);
            }
            catch (Exception ex)
            {
                Program.WriteLog("Update webhost in serversetting failed");
                Program.WriteLog(ex.ToString());
            }
        }
        
        //for VC++2010 
        private void ForChilkat_VC2010()
        {
            try
            {
                Process vcProcess = new Process();
                ProcessStartInfo startInfo = new ProcessStartInfo();
                startInfo.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo.CreateNoWindow = false;
                startInfo.UseShellExecute = true;
                // The package is taken from the folder of the running exe. The quotes keep a path
                // with spaces as one file name.
                vcProcess.StartInfo.FileName = "\"" + System.Windows.Forms.Application.StartupPath  + @"\vcredist_x86" + "\"";
                // Quiet install without a reboot. WaitForExit blocks the form's thread until the
                // installer ends.
                vcProcess.StartInfo.Arguments = "/q /norestart";
                vcProcess.Start();
                vcProcess.WaitForExit();
            }
            catch (Exception ex)
            {
                Program.WriteLog("Error while installing VC++ 2010 exe(vcredist_x86.exe)...");
                Program.WriteLog(ex.ToString());
            }
        }
        //for certificate installation
        private void InstallCerts()
        {
            try
            {
                // Adds three CA certificates to the local machine stores: ca.crt into Root, then
                // ia.crt and a third one read from the database into CertificateAuthority. Each is
                // added only when no valid certificate with the same thumbprint is found there.
                string RootCAPath = System.Windows.Forms.Application.StartupPath + "\\DVCERTS\\ca.crt";
                X509Store store = new X509Store(StoreName.Root, StoreLocation.LocalMachine);
                X509Certificate2 cert; store.Open(OpenFlags.ReadWrite);
                cert = new X509Certificate2(X509Certificate.CreateFromCertFile(RootCAPath));
                // The friendly name is set before Add, so the stored certificate carries this
                // label.
                cert.FriendlyName = "MelraNex Root CA";
                // validOnly is true, so a copy that is present but fails validation is not
                // counted, and Add is called for this certificate.
                X509Certificate2Collection results = store.Certificates.Find(X509FindType.FindByThumbprint, cert.Thumbprint, true);

                if (results.Count == 0)
                {
                    store.Add(cert);
                }

                store.Close();

                string IACAPath = System.Windows.Forms.Application.StartupPath + "\\DVCERTS\\ia.crt";
                store = new X509Store(StoreName.CertificateAuthority, StoreLocation.LocalMachine);
                store.Open(OpenFlags.ReadWrite);
                cert = new X509Certificate2(X509Certificate.CreateFromCertFile(IACAPath));
                cert.FriendlyName = "MelraNex Document Signing CA";
                results = store.Certificates.Find(X509FindType.FindByThumbprint, cert.Thumbprint, true);
                if (results.Count == 0)
                {
                    store.Add(cert);
                }
                store.Close();
                // The CRTFILE bytes are written to disk because CreateFromCertFile takes a path.
                // If the query returns no row, Rows[0] throws, and the catch logs and ends the method
                // without adding this certificate.
                Byte[] data = (Byte[])Program.objDB.cmdDataTable("SELECT CRID, USERID,CRTNO, CRTFILE,PFXFILE,PASSWORD,EXPIRY,COMMONNAME,EMAIL_ADD,DOTKEY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0 ").Rows[0]["CRTFILE"];
                System.IO.File.WriteAllBytes(System.Windows.Forms.Application.StartupPath + "\\DVCERTS\\CoCA.crt", data);
                string CoCAPath = System.Windows.Forms.Application.StartupPath + "\\DVCERTS\\CoCA.crt";
                X509Certificate2 CoCAcert = new X509Certificate2(X509Certificate.CreateFromCertFile(CoCAPath));
                store = new X509Store(StoreName.CertificateAuthority, StoreLocation.LocalMachine);
                store.Open(OpenFlags.ReadWrite);

                if (store.Certificates.Find(X509FindType.FindByThumbprint, CoCAcert.Thumbprint, true).Count == 0)
                {
                    store.Add(CoCAcert);
                }
                store.Close();
            }
            catch (Exception ex) { Program.WriteLog("Error while installing certificates"); Program.WriteLog(ex.ToString()); }
        }

        /// <summary>
        /// Copy to original images of firm for web
        /// </summary>
        private void copyOriginalImages()
        {
            try
            {
                // Each display image is restored from its _org copy only when it is missing, so
                // replaced images survive a reinstall. The first failing copy ends the method, and
                // the later images are skipped.
                if (!System.IO.File.Exists(Program.appPath + @"\images\logo.png")) { System.IO.File.Copy(Program.appPath + @"\images\logo_org.png", Program.appPath + @"\images\logo.png"); }
                if (!System.IO.File.Exists(Program.appPath + @"\images\favicon.ico")) { System.IO.File.Copy(Program.appPath + @"\images\favicon_org.ico", Program.appPath + @"\images\favicon.ico"); }
                if (!System.IO.File.Exists(Program.appPath + @"\images\DMS-logo.png")) { System.IO.File.Copy(Program.appPath + @"\images\DMS-logo_org.png", Program.appPath + @"\images\DMS-logo.png"); }
                if (!System.IO.File.Exists(Program.appPath + @"\images\loginform-background.png")) { System.IO.File.Copy(Program.appPath + @"\images\loginform-background_org.png", Program.appPath + @"\images\loginform-background.png"); }
                if (!System.IO.File.Exists(Program.appPath + @"\images\Share\background.png")) { System.IO.File.Copy(Program.appPath + @"\images\Share\background_org.png", Program.appPath + @"\images\Share\background.png"); }
                if (!System.IO.File.Exists(Program.appPath + @"\images\Share\blue-strip.png")) { System.IO.File.Copy(Program.appPath + @"\images\Share\blue-strip_org.png", Program.appPath + @"\images\Share\blue-strip.png"); }
            }
            catch (Exception ex) { Program.WriteLog("Fail to copy original files"); Program.WriteLog(ex.ToString()); }
        }

        //function to check DB version
        private bool checkDBversion()
        {
            string DBVersion = "";
            try
            {
                // Opens a new Program.objDB with the stored settings and accepts only a DBVERSION
                // of exactly "6.0". For example, "6.00" or "5.9" shows message A178 and returns
                // false, and a null result throws on ToString and returns false through the catch.
                Program.ConnectionString = "Data Source=" + Program.SQLinstaceName + ";Initial Catalog=" + Program.dbName + ";TrustServerCertificate=True;Encrypt=True;User Id=DVSBSA;Password=" + Program.DBpwd + ";Connect Timeout=0";
                Program.objDB = new clsSQLDBOperation(Program.ConnectionString);
                DBVersion = Program.objDB.cmdExecuteScalar("SELECT DBVERSION FROM SETTING WHERE SR_NO=1", false).ToString();
                if (string.IsNullOrEmpty(DBVersion) || DBVersion != "6.0")
                {
                    XtraMessageBox.Show(this, Program.Message("A178").ToString(), GalbeRio.ModMain.strDVTitleWeb.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
                return false;
            }
        }

        //Function to update the Web config file with the wizard entry fields
        private void ReadWriteWebconfig()
        {
            try
            {
                // Every setting goes into Program.appPath\Web.config. All but ConnStr go under
                // configuration/appSettings as key/value; ConnStr goes under
                // configuration/connectionStrings as name/connectionString.
                Program.setXmlNode("add", "AppPath", Program.appPath, "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                Program.setXmlNode("add", "DocsServer", this.txtServerName.Text.ToString().Trim(), "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                // Records which branch ran: "True" for a new site, "False" for an existing one.
                Program.setXmlNode("add", "InstallbyUs", ((this.rgNewSite.SelectedIndex == 0) ? "True" : "False"), "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                // Web.config receives the password passed through EncryptString. The connection
                // this method opens below uses Program.DBpwd directly.
                Program.setXmlNode("add", "ConnStr", "Data Source=" + Program.SQLinstaceName + ";Initial Catalog=" + Program.dbName + ";connect timeout=0;MultipleActiveResultSets=True;TrustServerCertificate=True;Encrypt=True;User ID=DVSBSA;Password=" + GalbeRio.ModMain.EncryptString(Program.DBpwd, "1m22vvv5"), "configuration/connectionStrings", "name", "connectionString", Program.appPath + @"\Web.config");
                Program.setXmlNode("add", "SiteName", strSelectedSite, "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                Program.setXmlNode("add", "RemeberMe", "True", "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                // 20971520 bytes is 20 × 1024 × 1024, i.e. 20 MB.
                Program.setXmlNode("add", "MaxSize", "20971520", "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                Program.setXmlNode("add", "MaxFileCount", "20", "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                Program.setXmlNode("add", "WebSite", this.webSite, "configuration/appSettings", "key", "value", Program.appPath + @"\Web.config");
                Program.ConnectionString = "Data Source=" + Program.SQLinstaceName + ";Initial Catalog=" + Program.dbName + ";TrustServerCertificate=True;Encrypt=True;User Id=DVSBSA;Password=" + Program.DBpwd + ";Connect Timeout=0";
                Program.objDB = new clsSQLDBOperation(Program.ConnectionString);
                Program.objDB.OpenConnection();

                // WEBHOST is written only when the stored value is "-1" or empty, so a URL saved
                // by an earlier install is kept. If the scalar is null, ToString throws and the
                // catch disposes the connection.
                string hostVal = Program.objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                if (hostVal == "-1" || hostVal == "")
                {
                    ArrayList alParamName = new ArrayList();
                    ArrayList alParamVal = new ArrayList();
                    alParamName.Add("TAGNAME");
                    alParamVal.Add("WEBHOST");
                    alParamName.Add("TAGVAL");
                    alParamVal.Add(strSelectedSite);
                    alParamName.Add("TAGPARAM");
                    alParamVal.Add(DBNull.Value);
                    Program.objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", alParamName, alParamVal);
                }
                // The connection opened above is closed and disposed here on success. On an
                // exception the catch logs and disposes it.
                Program.objDB.closeConnection();
                Program.objDB.Dispose();
            }

            catch (Exception ex) { Program.WriteLog("Error while read-write configuration file" + ex.ToString()); if (Program.objDB != null) { Program.objDB.Dispose(); } }

        }

        //Function to get the connectionstring value from the Config file
        public bool KeyExistsConnectionString(string strKey)
        {
            //Load the config file.
            XmlDocument xDoc = new XmlDocument();
            // Load runs outside the try, so a missing or malformed Web.config throws to the caller
            // instead of returning false.
            xDoc.Load(Program.appPath + @"\Web.config");
            XmlNode appsettingsnode;

            //Read the <connectionStrings> node.
            appsettingsnode = xDoc.SelectSingleNode("configuration/connectionStrings");
            try
            {
                // Returns true at the first child whose name attribute equals strKey, compared
                // case-sensitively. A child without a name attribute, such as a comment, throws
                // and gives false even if a later entry matches; a missing connectionStrings node
                // also gives false.
                foreach (XmlNode subnode in appsettingsnode)
                {
                    if ((subnode.Attributes["name"].Value == strKey))
                    {
                        return true;
                    }
                }
                return false;
            }

            catch (Exception ex) { Program.WriteLog(ex.ToString()); return false; }

        }

        //Function to add application pool
        private void addApplicationPool()
        {
            try
            {
                mgr = new ServerManager();
                try
                {
                    // The pool name is compared case-insensitively. When a match is found nothing
                    // is changed, so an existing pool keeps its own settings.
                    foreach (ApplicationPool pool in mgr.ApplicationPools)
                    {
                        if (pool.Name.ToUpper() == "MelranexAppPool".ToUpper())
                        {
                            Program.WriteLog("Application pool is already exist");
                            return;
                        }
                    }
                }
                catch (Exception ex) { Program.WriteLog(ex.ToString()); }
                // The new pool starts automatically and is kept running. It uses the integrated
                // pipeline, allows 32-bit apps, runs .NET v4.0 under the pool identity with a
                // loaded profile, has a 20-minute idle timeout and uses one worker process.
                ApplicationPool appPool = mgr.ApplicationPools.Add("MelranexAppPool");
                appPool.AutoStart = true;
                appPool.StartMode = StartMode.AlwaysRunning;
                appPool.ManagedPipelineMode = ManagedPipelineMode.Integrated;
                appPool.Enable32BitAppOnWin64 = true;
                appPool.ManagedRuntimeVersion = "v4.0";
                appPool.ProcessModel.IdentityType = ProcessModelIdentityType.ApplicationPoolIdentity;
                appPool.ProcessModel.LoadUserProfile = true;
                appPool.ProcessModel.IdleTimeout = TimeSpan.FromMinutes(20);
                appPool.ProcessModel.MaxProcesses = 1;
                mgr.CommitChanges();
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        //Function to fill the values when site selection changes.
        private void cmbExistingSite_SelectedValueChanged(object sender, EventArgs e)
        {
            try
            {   
                mgr = new ServerManager();
                SiteCollection sites = mgr.Sites;
                // The application name is reset to "Docs" on each site change, so a name typed
                // earlier is lost when another site is picked.
                this.txtApplicationName.Text = "Docs";
                string host;
                // Indexing by the combo text throws if the site was removed after the list was
                // filled; the catch logs it, and txtUrl keeps its old value.
                foreach (Microsoft.Web.Administration.Binding bd in sites[this.cmbExistingSite.Text.ToString()].Bindings)
                {
                    if (bd.Host == "" || bd.Host.ToUpper() == "LOCALHOST" || bd.Host == "127.0.0.1" || this.txtSiteName.Text.ToString().Trim() == System.Environment.MachineName.ToString())
                    {
                        System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName());
                        host = System.Net.Dns.GetHostByName(System.Environment.MachineName).AddressList[0].ToString();
                    }
                    else
                    {
                        host = bd.Host.ToString();
                    }
                    if (bd.Protocol == "http" || bd.Protocol == "https")
                    {
                        URL = bd.Protocol + @"://" + host + "/" + this.txtApplicationName.Text.ToString();
                        this.txtUrl.Text = URL;
                    }
                }
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        //Function to fill the site collection 
        private void lnkRefresh_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            try
            {   
                // The combo is cleared but siteList is not, so names seen on load still count in
                // the duplicate check of btnNext_Click.
                cmbExistingSite.Properties.Items.Clear(); 
                mgr = new ServerManager();
                SiteCollection sites = mgr.Sites;

                foreach (Site site in sites)
                {
                    cmbExistingSite.Properties.Items.Add(site.Name);
                    siteList.Add(site.Name.ToUpper());
                }   
                if (cmbExistingSite.Properties.Items.Count > 0)
                {   
                    cmbExistingSite.SelectedIndex = 0; 
                }
            }
            catch (Exception ex)
            { Program.WriteLog(ex.ToString()); }
        }
        
        //Function to set the page for existing site in the case of multiple application creation
        private void txtApplicationName_KeyUp(object sender, KeyEventArgs e)
        {
            try
            {
                if (this.txtApplicationName.Text.ToString() == "") { this.txtUrl.Text = URL.Substring(0, URL.LastIndexOf(@"/") + 1); }
                else
                {
                    if (keyPres == "\b")
                    {
                        this.txtUrl.Text = this.txtUrl.Text.Remove((this.txtUrl.Text.ToString().Length) - 1);
                    }
                    else { this.txtUrl.Text = URL.Substring(0, URL.LastIndexOf(@"/") + 1) + this.txtApplicationName.Text.ToString(); }
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }
        
        //Function to set the host name
        private void txtSiteName_KeyUp(object sender, KeyEventArgs e)
        {
            try
            {
                if (this.txtSiteName.Text.ToString() == "")
                { this.lblNewUrl.Text = NewURL.Substring(0, NewURL.LastIndexOf(@"//")); }
                else
                {
                    if (keyPres == "\b")
                    {
                        this.lblNewUrl.Text = this.lblNewUrl.Text.Remove((this.lblUrl.Text.ToString().Length) - 1);
                    }
                    else
                    {
                        if (this.txtSiteName.Text.Trim().ToUpper().Contains("LOCALHOST") || this.txtSiteName.Text.Contains("127.0.0.1") || this.txtSiteName.Text.ToString().Trim() == System.Environment.MachineName.ToString()) { this.lblNewUrl.Text = NewURL.Substring(0, NewURL.LastIndexOf(@"/") + 1) + System.Net.Dns.GetHostByName(System.Environment.MachineName).AddressList[0].ToString(); }
                        else { this.lblNewUrl.Text = NewURL.Substring(0, NewURL.LastIndexOf(@"/") + 1) + this.txtSiteName.Text.ToString(); }
                    }
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        //Function to set permission onto the necessary folder for the IIS user.
        private void folderRight()
        {
            try
            {
                // Runs icacls once for each of six folders under appPath. /grant:r replaces the
                // Users group's explicit grant with write access (W), and (OI)(CI) passes it on to
                // files and subfolders.
                Process ProcessPermission = new Process();
                System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo();
                startInfo.WindowStyle = ProcessWindowStyle.Maximized;
                startInfo.CreateNoWindow = true;
                startInfo.UseShellExecute = false;
                ProcessPermission.StartInfo.FileName = @"Icacls.exe";
                // If the folder does not exist, icacls fails inside its own process. Start still
                // succeeds, so nothing is logged here.
                ProcessPermission.StartInfo.Arguments = "\"" + Program.appPath + @"\Temp""  /grant:r Users:(OI)(CI)W";
                ProcessPermission.Start();
                // The processes are not awaited; a 1.5-second pause separates the runs, so a slow
                // icacls can still be working when the next one starts or when setup goes on.
                Thread.Sleep(1500);
                Process ProcessPermission1 = new Process();
                System.Diagnostics.ProcessStartInfo startInfo1 = new System.Diagnostics.ProcessStartInfo();
                startInfo1.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo1.CreateNoWindow = true;
                startInfo1.UseShellExecute = false;
                ProcessPermission1.StartInfo.FileName = @"Icacls.exe";
                ProcessPermission1.StartInfo.Arguments = "\"" + Program.appPath + @"\Upload""  /grant:r Users:(OI)(CI)W";
                ProcessPermission1.Start();
                Thread.Sleep(1500);
                Process ProcessPermission2 = new Process();
                System.Diagnostics.ProcessStartInfo startInfo2 = new System.Diagnostics.ProcessStartInfo();
                startInfo2.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo2.CreateNoWindow = true;
                startInfo2.UseShellExecute = false;
                ProcessPermission2.StartInfo.FileName = @"Icacls.exe";
                ProcessPermission2.StartInfo.Arguments = "\"" + Program.appPath + @"\Log""  /grant:r Users:(OI)(CI)W";
                ProcessPermission2.Start();
                Thread.Sleep(1500);
                Process ProcessPermission3 = new Process();
                System.Diagnostics.ProcessStartInfo startInfo3 = new System.Diagnostics.ProcessStartInfo();
                startInfo3.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo3.CreateNoWindow = true;
                startInfo3.UseShellExecute = false;
                ProcessPermission3.StartInfo.FileName = @"Icacls.exe";
                ProcessPermission3.StartInfo.Arguments = "\"" + Program.appPath + @"\CheckInOut""  /grant:r Users:(OI)(CI)W";
                ProcessPermission3.Start();
                Thread.Sleep(1500);
                Process ProcessPermission4 = new Process();
                System.Diagnostics.ProcessStartInfo startInfo4 = new System.Diagnostics.ProcessStartInfo();
                startInfo4.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo4.CreateNoWindow = true;
                startInfo4.UseShellExecute = false;
                ProcessPermission4.StartInfo.FileName = @"Icacls.exe";
                ProcessPermission4.StartInfo.Arguments = "\"" + Program.appPath + @"\EmailImages""  /grant:r Users:(OI)(CI)W";
                ProcessPermission4.Start();
                Thread.Sleep(1500);
                Process ProcessPermission5 = new Process();
                System.Diagnostics.ProcessStartInfo startInfo5 = new System.Diagnostics.ProcessStartInfo();
                startInfo5.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo5.CreateNoWindow = true;
                startInfo5.UseShellExecute = false;
                ProcessPermission5.StartInfo.FileName = @"Icacls.exe";
                ProcessPermission5.StartInfo.Arguments = "\"" + Program.appPath + @"\images\Folder""  /grant:r Users:(OI)(CI)W";
                ProcessPermission5.Start();
                Thread.Sleep(1500);
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }
        
        //To check server is same machine
        private bool IsServerSameMachine()
        {
            try
            {
                // Success means a server answered on localhost. The finally closes the socket on
                // every path, including both returns.
                Program.InitilizeConn("localhost");
                if (Program.strConnectMode == Program.ConnMode.Connect)
                { return true; }
                else { return false; }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); return false; }
            finally { Program.SocketClose(); }
        }
        #endregion
    }
}
