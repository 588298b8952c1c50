using DevExpress.XtraEditors;
using Microsoft.Web.Administration;
using Microsoft.Win32;
using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace WebManager
{
	public partial class frmWebManager : XtraForm
	{
		public enum ChangeBGImage
		{
			DMSLogo,
			BodyBackground,
			ToolbarStrip
		}
	}
    [RunInstaller(true)]
    public class installer : Installer
    {
        private bool blnAllUser;

        private string deskTop;

        private string startProgram;

        private IContainer components;

        public installer()
        {
            InitializeComponent();
        }

        [DllImport("shfolder.dll", CharSet = CharSet.Unicode)]
        public static extern int SHGetFolderPath(IntPtr owner, int folder, IntPtr token, int flags, StringBuilder path);

        public override void Install(IDictionary stateSaver)
        {
            try
            {
                base.Install(stateSaver);
                if (Context.Parameters["ALLUSERS"] == "")
                {
                    stateSaver.Add("ALLUSER", false);
                    blnAllUser = false;
                }
                else
                {
                    stateSaver.Add("ALLUSER", true);
                    blnAllUser = true;
                }
                Program.Applocation();
                SetRegistryValue("RemPass", "False");
                SetRegistryValue("UserID", "");
                Registry.LocalMachine.OpenSubKey("Software\\Melranex\\EllaTra", true).SetValue("appath", Program.appPath);
                try
                {
                    if (File.Exists(Program.appPath + "\\Web.config"))
                    {
                        File.Delete(Program.appPath + "\\Web.config");
                    }
                }
                catch (Exception ex)
                {
                    Program.WriteLog(ex.ToString());
                }
                using (ServerManager serverManager = new ServerManager())
                {
                bool poolExists = false;
                try
                {
                    foreach (ApplicationPool item in serverManager.ApplicationPools)
                    {
                        if (item.Name.ToUpper() == "MelranexAppPool".ToUpper())
                        {
                            Program.WriteLog("Application pool is already exist during setup.");
                            poolExists = true;
                            break;
                        }
                    }
                }
                catch (Exception ex2)
                {
                    Program.WriteLog("Exception while check application pool exist or not during setup");
                    Program.WriteLog(ex2.ToString());
                }
                if (!poolExists)
                {
                    try
                    {
                        if (File.Exists(Program.appPath + "\\Web.config"))
                        {
                            File.Delete(Program.appPath + "\\Web.config");
                        }
                    }
                    catch (Exception ex3)
                    {
                        Program.WriteLog(ex3.ToString());
                    }
                    try
                    {
                        using (FileStream configFile = new FileStream(Program.appPath + "\\Web.config", FileMode.Create))
                        {
                            Stream manifestResourceStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("WebManager.Web.config");
                            ReadWriteStream(manifestResourceStream, configFile);
                            manifestResourceStream.Close();
                            configFile.Close();
                        }
                    }
                    catch (Exception ex4)
                    {
                        Program.WriteLog("Exception while copy Web.config file to " + Program.appPath + " during setup");
                        Program.WriteLog(ex4.ToString());
                        DeletePartialConfig();
                    }
                    frmInstaller installerForm = new frmInstaller();
                    if (!installerForm.LoadInfo())
                    {
                        Rectangle bounds = default(Rectangle);
                        Form ownerForm = new Form();
                        ownerForm.Size = new Size(1, 1);
                        ownerForm.StartPosition = FormStartPosition.CenterScreen;
                        bounds = SystemInformation.VirtualScreen;
                        ownerForm.Location = new Point(bounds.Bottom + 10, bounds.Right + 10);
                        ownerForm.ControlBox = false;
                        ownerForm.ShowInTaskbar = false;
                        ownerForm.Opacity = 0.0;
                        ownerForm.Show();
                        ownerForm.Focus();
                        ownerForm.BringToFront();
                        ownerForm.TopMost = true;
                        installerForm.Activate();
                        installerForm.Focus();
                        installerForm.BringToFront();
                        installerForm.TopMost = true;
                        installerForm.ShowDialog(ownerForm);
                        ownerForm.Close();
                    }
                    else
                    {
                        object sender = DBNull.Value;
                        EventArgs e = new EventArgs();
                        installerForm.btnNext_Click(sender, e);
                        foreach (Site site in serverManager.Sites)
                        {
                            if (site.Name != "EvlaVia")
                            {
                                continue;
                            }
                            Rectangle bounds2 = default(Rectangle);
                            Form successOwner = new Form();
                            successOwner.Size = new Size(1, 1);
                            successOwner.StartPosition = FormStartPosition.CenterScreen;
                            bounds2 = SystemInformation.VirtualScreen;
                            successOwner.Location = new Point(bounds2.Bottom + 10, bounds2.Right + 10);
                            successOwner.ControlBox = false;
                            successOwner.ShowInTaskbar = false;
                            successOwner.Opacity = 0.0;
                            successOwner.Show();
                            successOwner.Focus();
                            successOwner.BringToFront();
                            successOwner.TopMost = true;
                            frmSuccess successForm = new frmSuccess();
                            successForm.hyperLinkLocal.Text = installerForm.lblNewUrl.Text;
                            successForm.hyperLinkLocal.EditValue = installerForm.lblNewUrl.Text;
                            successForm.txtLocal.Text = installerForm.lblNewUrl.Text;
                            successForm.Activate();
                            successForm.Focus();
                            successForm.BringToFront();
                            successForm.TopMost = true;
                            successForm.ShowDialog(successOwner);
                            successOwner.Close();
                            break;
                        }
                    }
                    if (installerForm.rgExistingWebsite.SelectedIndex == 0)
                    {
                        stateSaver.Add("STATUS", "EXISTING");
                        stateSaver.Add("SITE", installerForm.cmbExistingSite.Text);
                        stateSaver.Add("APP", installerForm.txtApplicationName.Text.Trim().ToString());
                    }
                    else if (installerForm.rgNewSite.SelectedIndex == 0)
                    {
                        stateSaver.Add("STATUS", "NEW");
                        stateSaver.Add("SITE", "EvlaVia");
                    }
                }
                else
                {
                    try
                    {
                        if (!File.Exists(Program.appPath + "\\Web.config"))
                        {
                            Program.WriteLog("Application pool exist but Melranex could not find Web.config file in " + Program.appPath);
                            using (FileStream configFile2 = new FileStream(Program.appPath + "\\Web.config", FileMode.Create))
                            {
                                Stream manifestResourceStream2 = Assembly.GetExecutingAssembly().GetManifestResourceStream("WebManager.Web.config");
                                ReadWriteStream(manifestResourceStream2, configFile2);
                                manifestResourceStream2.Close();
                                configFile2.Close();
                            }
                        }
                    }
                    catch (Exception ex5)
                    {
                        Program.WriteLog("Error while replace Web.config file in " + Program.appPath);
                        Program.WriteLog(ex5.ToString());
                        DeletePartialConfig();
                    }
                }
                }
                stateSaver.Add("APPATH", Program.appPath);
                AddProgramFiles();
            }
            catch (Exception ex6)
            {
                Program.WriteLog(ex6.ToString());
            }
        }

        public override void Uninstall(IDictionary savedState)
        {
            try
            {
                ExitWebManagerExe();
                string status = Convert.ToString(savedState["STATUS"]);
                if (status == "EXISTING")
                {
                    Program.WriteLog("Melranex found existing website feature while uninstalling Melranex Web \nSITE NAME " + savedState["SITE"].ToString() + "APPLICATION NAME " + savedState["APP"].ToString());
                    ServerManager serverManager = new ServerManager();
                    SiteCollection sites = serverManager.Sites;
                    try
                    {
                        foreach (Microsoft.Web.Administration.Application application in sites[savedState["SITE"].ToString()].Applications)
                        {
                            if (application.Path.ToString() == "/" + savedState["APP"].ToString())
                            {
                                sites[savedState["SITE"].ToString()].Applications.Remove(application);
                                break;
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Program.WriteLog("Error while remove the application from existing site. " + ex.ToString());
                    }
                    try
                    {
                        ApplicationPool appPool = serverManager.ApplicationPools["MelranexAppPool"];
                        serverManager.ApplicationPools.Remove(appPool);
                    }
                    catch (Exception ex2)
                    {
                        Program.WriteLog("Error while remove the Application Pool from existing application. " + ex2.ToString());
                    }
                    serverManager.CommitChanges();
                    serverManager.Dispose();
                }
                else if (status == "NEW")
                {
                    Program.WriteLog("Uninstaller found website is created by the Melranex");
                    ServerManager serverManager2 = new ServerManager();
                    try
                    {
                        foreach (Site site in serverManager2.Sites)
                        {
                            if (site.Name == savedState["SITE"].ToString())
                            {
                                serverManager2.Sites.Remove(site);
                                break;
                            }
                        }
                    }
                    catch (Exception ex3)
                    {
                        Program.WriteLog("Error while remove the website created by Melranex " + ex3.ToString());
                    }
                    try
                    {
                        ApplicationPool appPool2 = serverManager2.ApplicationPools["MelranexAppPool"];
                        serverManager2.ApplicationPools.Remove(appPool2);
                    }
                    catch (Exception ex4)
                    {
                        Program.WriteLog("Error while remove the Application Pool from Melranex website. " + ex4.ToString());
                    }
                    serverManager2.CommitChanges();
                    serverManager2.Dispose();
                }
                try
                {
                    if ((bool)savedState["ALLUSER"])
                    {
                        deskTop = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory);
                        ShortcutDelete(deskTop + "\\Melranex Web Manager.lnk");
                        startProgram = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms);
                        StartupProgramDelete(startProgram + "\\Melranex Web Manager");
                    }
                    else
                    {
                        ShortcutDelete(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) + "\\Melranex Web Manager.lnk");
                        StartupProgramDelete(Environment.GetFolderPath(Environment.SpecialFolder.Programs) + "\\Melranex Web Manager");
                    }
                }
                catch (Exception ex5)
                {
                    Program.WriteLog(ex5.ToString());
                }
                try
                {
                    try
                    {
                        if (Directory.Exists(savedState["APPATH"].ToString() + "\\EmailImages"))
                        {
                            Directory.Delete(savedState["APPATH"].ToString() + "\\EmailImages", true);
                        }
                    }
                    catch (Exception ex6)
                    {
                        Program.WriteLog(ex6.ToString());
                    }
                    if (Directory.Exists(savedState["APPATH"].ToString() + "\\aspnet_client"))
                    {
                        Directory.Delete(savedState["APPATH"].ToString() + "\\aspnet_client", true);
                    }
                    if (Directory.Exists(savedState["APPATH"].ToString() + "\\Temp"))
                    {
                        Directory.Delete(savedState["APPATH"].ToString() + "\\Temp", true);
                    }
                    if (Directory.Exists(savedState["APPATH"].ToString() + "\\Upload"))
                    {
                        Directory.Delete(savedState["APPATH"].ToString() + "\\Upload", true);
                    }
                }
                catch (Exception ex7)
                {
                    Program.WriteLog(ex7.ToString());
                }
                try
                {
                    if (File.Exists(savedState["APPATH"].ToString() + "\\Web.config"))
                    {
                        File.Delete(savedState["APPATH"].ToString() + "\\Web.config");
                    }
                }
                catch (Exception ex8)
                {
                    Program.WriteLog(ex8.ToString());
                }
                base.Uninstall(savedState);
            }
            catch (Exception ex9)
            {
                Program.WriteLog(ex9.ToString());
            }
        }

        public bool is64Bit()
        {
            bool result = false;
            if (Environment.GetEnvironmentVariable("ProgramFiles(x86)") != null || !string.IsNullOrEmpty(Environment.GetEnvironmentVariable("ProgramFiles(x86)")))
            {
                result = true;
            }
            return result;
        }

        private void ShortcutDelete(string fileName)
        {
            try
            {
                if (File.Exists(fileName))
                {
                    File.Delete(fileName);
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void StartupProgramDelete(string dirName)
        {
            try
            {
                if (Directory.Exists(dirName))
                {
                    Directory.Delete(dirName, true);
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void ShortCut(string destPath, string targetFile, string iconPath = null)
        {
            IWshRuntimeLibrary.IWshShortcut shortcut = null;
            try
            {
                if (!File.Exists(destPath))
                {
                    shortcut = (IWshRuntimeLibrary.IWshShortcut)new IWshRuntimeLibrary.WshShellClass().CreateShortcut(destPath);
                    shortcut.TargetPath = targetFile;
                    shortcut.Description = "Melranex Web Manager";
                    if (iconPath != null)
                    {
                        shortcut.IconLocation = iconPath;
                    }
                    shortcut.Save();
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void SetRegistryValue(string RegName, string RegVal)
        {
            try
            {
                if (Registry.LocalMachine.OpenSubKey("Software\\Melranex\\EllaTra").GetValue(RegName) == null)
                {
                    Registry.LocalMachine.OpenSubKey("Software\\Melranex\\EllaTra", true).SetValue(RegName, RegVal);
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void ReadWriteStream(Stream readStream, Stream writeStream)
        {
            int bufferSize = 4096;
            try
            {
                byte[] buffer = new byte[bufferSize];
                int bytesRead = readStream.Read(buffer, 0, bufferSize);
                while (bytesRead > 0)
                {
                    writeStream.Write(buffer, 0, bytesRead);
                    bytesRead = readStream.Read(buffer, 0, bufferSize);
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
                throw;
            }
        }

        private void DeletePartialConfig()
        {
            try
            {
                if (File.Exists(Program.appPath + "\\Web.config"))
                {
                    File.Delete(Program.appPath + "\\Web.config");
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        public void AddProgramFiles()
        {
            try
            {
                if (blnAllUser)
                {
                    deskTop = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory);
                    ShortCut(deskTop + "\\Melranex Web Manager.lnk", Program.appPath + "\\brareRel.exe", null);
                }
                else
                {
                    deskTop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
                    ShortCut(deskTop + "\\Melranex Web Manager.lnk", Program.appPath + "\\brareRel.exe", null);
                }
                if (blnAllUser)
                {
                    startProgram = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms);
                    Directory.CreateDirectory(startProgram + "\\Melranex Web Manager");
                    ShortCut(startProgram + "\\Melranex Web Manager\\Melranex Web Manager.lnk", Program.appPath + "\\brareRel.exe", null);
                }
                else
                {
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Programs) + "\\Melranex Web Manager");
                    startProgram = Environment.GetFolderPath(Environment.SpecialFolder.Programs);
                    ShortCut(startProgram + "\\Melranex Web Manager\\Web Manager.lnk", Program.appPath + "\\brareRel.exe", null);
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        public void ExitWebManagerExe()
        {
            try
            {
                Process[] processesByName = Process.GetProcessesByName("brareRel");
                foreach (Process process in processesByName)
                {
                    process.Kill();
                    process.Dispose();
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private static string GetAllUsersMenuFolder()
        {
            StringBuilder stringBuilder = new StringBuilder(260);
            if (SHGetFolderPath(IntPtr.Zero, 22, IntPtr.Zero, 0, stringBuilder) == 0)
            {
                return stringBuilder.ToString();
            }
            return Environment.GetFolderPath(Environment.SpecialFolder.StartMenu);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
        }
    }
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [DebuggerNonUserCode]
    internal class messages
    {
        private static ResourceManager resourceMan;

        private static CultureInfo resourceCulture;

        internal messages()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    ResourceManager resourceManager = new ResourceManager("WebManager.messages", typeof(messages).Assembly);
                    resourceMan = resourceManager;
                }
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static string A1 => ResourceManager.GetString("A1", resourceCulture);

        internal static string A178 => ResourceManager.GetString("A178", resourceCulture);

        internal static string A362 => ResourceManager.GetString("A362", resourceCulture);

        internal static string A365 => ResourceManager.GetString("A365", resourceCulture);

        internal static string A386 => ResourceManager.GetString("A386", resourceCulture);

        internal static string A54 => ResourceManager.GetString("A54", resourceCulture);

        internal static string A55 => ResourceManager.GetString("A55", resourceCulture);

        internal static string msg1 => ResourceManager.GetString("msg1", resourceCulture);

        internal static string msg10 => ResourceManager.GetString("msg10", resourceCulture);

        internal static string msg11 => ResourceManager.GetString("msg11", resourceCulture);

        internal static string msg12 => ResourceManager.GetString("msg12", resourceCulture);

        internal static string msg2 => ResourceManager.GetString("msg2", resourceCulture);

        internal static string msg3 => ResourceManager.GetString("msg3", resourceCulture);

        internal static string msg4 => ResourceManager.GetString("msg4", resourceCulture);

        internal static string msg5 => ResourceManager.GetString("msg5", resourceCulture);

        internal static string msg6 => ResourceManager.GetString("msg6", resourceCulture);

        internal static string msg7 => ResourceManager.GetString("msg7", resourceCulture);

        internal static string msg8 => ResourceManager.GetString("msg8", resourceCulture);

        internal static string msg9 => ResourceManager.GetString("msg9", resourceCulture);

        internal static string UL1 => ResourceManager.GetString("UL1", resourceCulture);

        internal static string UL2 => ResourceManager.GetString("UL2", resourceCulture);

        internal static string UL3 => ResourceManager.GetString("UL3", resourceCulture);

        internal static string UL4 => ResourceManager.GetString("UL4", resourceCulture);

        internal static string UL5 => ResourceManager.GetString("UL5", resourceCulture);
    }
}
