/*
 * Shows attachments (files, folders or workflow participants) in the DevExpress data view DVDocs
 * and lets the host page read back what is listed. AddDocs and AddUsers each keep a six-column
 * string DataTable in ViewState ("dtDoc" or "dtUser"), add one row per call, rebind DVDocs and
 * save the table again; AddDocs also appends to hidden fields. AssignDatasource binds a table
 * supplied by the caller and keeps it under a separate key, "DT", which GetItemList,
 * GetItemNameList and getItemSource read. Many property setters write straight into child controls
 * (DVDocs, lnkAddDoc, hidden fields), so those controls must already exist when the properties are
 * set.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;


using DevExpress.Web;
using System.Data;
using System.IO;
using System.Drawing;
using System.Security.Principal;

namespace EvlaVia
{
    public partial class UCAttachment : System.Web.UI.UserControl
    {       
        /// <summary>
        /// Default caption only; it reaches lnkAddDoc.Text only when AddLinkCaption is assigned.
        /// </summary>
        private string _AddLinkCaption = "Add...";
        /// <summary>
        /// Stored by ConnectionString, but DVRootNodeName builds its connection from
        /// Common.GetConnStr() instead.
        /// </summary>
        private string _ConString = "";
        private string _DVRootNodeName = "Documents";
        private BorderStyle _BorderStyle = BorderStyle.None;
        
        private bool _ShowLinkButton = true;
        private bool _ShowWorkflowUser = true;
        private bool _ShowBorderOnControl = true;
        
        
        private bool _ShowBorderOnItems = true;
        private bool _ShowItemList = true;
        private bool _EnableLinkButton = true;

        /// <summary>
        /// Kind of entry the control is set to browse; kept in _UserControlMode through
        /// UserControlMode.
        /// </summary>
        public enum BrowseMode
        {
            Files,
            Users,
            Folders,
            FilesAndFolders

        }
        DataTable dtAttachment;
        int iconCounter = 0;
        /// <summary>
        /// Replaced with a new, opened connection object on every read of DVRootNodeName.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        private BrowseMode _UserControlMode = BrowseMode.Files;

        private string _UserId;

        private bool _AllowDelete = false;

        private FocusArg _GetFocusedItem;

        private int _ItemCount;

        private string _WFId;

        /// <summary>
        /// Both flags are mirrored into hidden fields by their setters, so the values are also
        /// rendered with the page.
        /// </summary>
        private bool _ShowOnlyInitiator, _IsTriggeredByUser;
        /// <summary>
        /// Uses ClientVisible rather than Visible, so DVDocs is still part of the page and only its
        /// display is toggled.
        /// </summary>
        public bool ShowItemList {
            get { return _ShowItemList; }
            set { DVDocs.ClientVisible = value; _ShowItemList = value; }
        }
        public bool ShowBorderOnControl
        {
            get { return _ShowBorderOnControl; }
            // True sets a 1px border in RGB(165,172,181); false sets only the style to None,
            // leaving the width and colour from an earlier true.
            set {
                    if (value == true) {
                    DVDocs.Border.BorderStyle = BorderStyle.NotSet;
                    DVDocs.Border.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(1);
                    DVDocs.Border.BorderColor = System.Drawing.Color.FromArgb(165, 172, 181); 
                    
                    } else DVDocs.Border.BorderStyle = BorderStyle.None;
                    
                    _ShowBorderOnControl = value;
                }
        }
        public bool ShowBorderOnItems
        {
            get { return _ShowBorderOnItems; }
            set {
                    // Only the item border style changes; width and colour come from the DVDocs
                    // item style.
                    if (value == true) { DVDocs.ItemStyle.Border.BorderStyle = BorderStyle.NotSet; } else { DVDocs.ItemStyle.Border.BorderStyle = BorderStyle.None; }
                    _ShowBorderOnItems = value;                
                }
        }
        /// <summary>
        /// Hidden fields hold bool.ToString(), so the rendered value is "True" or "False".
        /// </summary>
        public bool ShowOnlyInitiator { get { return _ShowOnlyInitiator; } set{ HdnShowOnlyInitiator.Value = value.ToString(); _ShowOnlyInitiator = value;} }
        public bool IsTriggeredByUser { get { return _IsTriggeredByUser; } set { HdnIsTriggeredByUser.Value = value.ToString(); _IsTriggeredByUser = value; } }
        public string WorkflowID { get { return _WFId; } set { _WFId = value; } }
        public bool ShowWorkflowUser { get { return _ShowWorkflowUser; } set { HdnShowWFUser.Value = value.ToString(); _ShowWorkflowUser = value; } }
        /// <summary>
        /// Only stored here; nothing in this control reads it.
        /// </summary>
        public bool AllowDelete { get { return _AllowDelete; } set { _AllowDelete = value; } }
        public bool ShowLinkButton
        {
            get { return _ShowLinkButton; }
            set {
                    _ShowLinkButton = value;  
                    // Visible false leaves lnkAddDoc out of the output entirely, whereas
                    // EnableLinkButton keeps it and only sets ClientEnabled.
                    lnkAddDoc.Visible=value;
                }
        }
        public bool EnableLinkButton
        {
            get { return _EnableLinkButton; }
            set {
                _EnableLinkButton = value;                
                lnkAddDoc.ClientEnabled = value;
            }
        }
        public string AddLinkCaption {
            get { return _AddLinkCaption; }
            set {  _AddLinkCaption = value;  lnkAddDoc.Text=value; }
        }
        public BrowseMode UserControlMode
        {
            get { return _UserControlMode; }
            set { _UserControlMode = value; }
        }
        public string ConnectionString {
            get {
                return _ConString;
            }
            set {
                _ConString = value;
             }
        }

        /// <summary>
        /// Read-only: each read opens a new connection and returns the TAGVAL of the ROOTNODE row
        /// in SERVERSETTINGS, cast to string; the _DVRootNodeName field is not used.
        /// </summary>
        public string DVRootNodeName
        {

            get
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                return (string)objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", false);
            }
        }
        /// <summary>
        /// Write-only: binds the table at once and keeps it in ViewState["DT"], the source that
        /// GetItemList, GetItemNameList and getItemSource rely on across postbacks.
        /// </summary>
        public DataTable AssignDatasource
        {
            set
            {
                DVDocs.DataSource = value;
                DVDocs.DataBind();
                ViewState["DT"] = value;
            }
        }
        public string UserID
        {
            get { return _UserId; }
            set { _UserId = value; }

        }
        public Boolean Enabled {
            set { DVDocs.Enabled  = value; }
        }
        /// <summary>
        /// Rebinds DVDocs to the given object without touching ViewState["DT"], "dtDoc" or the
        /// hidden fields, so a later GetItemList rebinds from "DT" again.
        /// </summary>
        public object ClearAttachment
        {
            set
            {                
                DVDocs.DataSource = value;
                DVDocs.DataBind();
            }
        }
        /// <summary>
        /// Rebinds from ViewState["DT"] when present, then joins the lblID text of each visible
        /// item with commas; for items with ids 5, 9 and 12 the result is "5,9,12", and an empty
        /// view gives "".
        /// </summary>
        public string GetItemList
        {
            get
            {
                if (ViewState["DT"] != null)
                {
                    DVDocs.DataSource = ViewState["DT"];
                    DVDocs.DataBind();
                }
                string strIDAccumulated="";   
                // The i == 0 branch starts the string without a separator so no leading comma
                // appears.
                for (int i = 0; i <= DVDocs.VisibleItems.Count - 1; i++) {
                    if (i==0)
                    { DevExpress.Web.ASPxLabel lbl = (DevExpress.Web.ASPxLabel)DVDocs.FindItemControl("lblID", (DevExpress.Web.DataViewItem)DVDocs.VisibleItems[i]); strIDAccumulated = lbl.Text; }
                    else
                    { DevExpress.Web.ASPxLabel lbl = (DevExpress.Web.ASPxLabel)DVDocs.FindItemControl("lblID", (DevExpress.Web.DataViewItem)DVDocs.VisibleItems[i]); strIDAccumulated = strIDAccumulated + "," + lbl.Text; }
                }
                // Overwrites the '#'-joined id list that AddDocs builds in HdnFileIDs with this
                // comma-joined list.
                HdnFileIDs.Value = strIDAccumulated;
                return strIDAccumulated;
            }
        }
        /// <summary>
        /// Same rebind-and-join as GetItemList, but over lblName and with "♠" as the separator, so
        /// names containing commas stay intact.
        /// </summary>
        public string GetItemNameList
        {
            get
            {
                if (ViewState["DT"] != null)
                {
                    DVDocs.DataSource = ViewState["DT"];
                    DVDocs.DataBind();
                }
                string strIDAccumulated = "";
                for (int i = 0; i <= DVDocs.VisibleItems.Count - 1; i++)
                {
                    if (i == 0)
                    { DevExpress.Web.ASPxLabel lbl = (DevExpress.Web.ASPxLabel)DVDocs.FindItemControl("lblName", (DevExpress.Web.DataViewItem)DVDocs.VisibleItems[i]); strIDAccumulated = lbl.Text; }
                    else
                    { DevExpress.Web.ASPxLabel lbl = (DevExpress.Web.ASPxLabel)DVDocs.FindItemControl("lblName", (DevExpress.Web.DataViewItem)DVDocs.VisibleItems[i]); strIDAccumulated = strIDAccumulated + "♠" + lbl.Text; }
                }
                // Replaces the '#'-joined names that AddDocs writes to HdnAddedFileNames.
                HdnAddedFileNames.Value = strIDAccumulated;
                return strIDAccumulated;
            }
        }
        /// <summary>
        /// Counts DVDocs.VisibleItems as currently bound, without rebinding from ViewState first.
        /// </summary>
        public int ItemCount {
            get {
                return DVDocs.VisibleItems.Count;
            }
        }
        /// <summary>
        /// Removes by index from DVDocs.Items only; the ViewState tables and hidden fields still
        /// hold the entry.
        /// </summary>
        public int RemoveItem {
            set {
               DVDocs.Items.RemoveAt(value);
            }
        }

        /// <summary>
        /// Returns only the table stored by AssignDatasource, or null if it was never assigned;
        /// rows added by AddDocs live under "dtDoc" and are not included.
        /// </summary>
        public DataTable getItemSource
        {
            get
            {
               return (DataTable) ViewState["DT"];
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Appends one document row per call: loads or creates the "dtDoc" table, chooses an icon,
        /// shortens the path, marks the checkout state, rebinds DVDocs and updates the hidden
        /// fields. Any exception goes to Common.Error_Display, and in that case ViewState["dtDoc"]
        /// is left without the new row.
        /// </summary>
        public void AddDocs( string Filename, string FFID,string IconID=null,bool added=false)
        {
            try
            {
                DataTable dt1;
               
                if (ViewState["dtDoc"]==null)
                {
                    dt1 = new DataTable();
                dt1.Columns.Add("ICON", System.Type.GetType("System.String"));
                dt1.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                dt1.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                dt1.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                dt1.Columns.Add("SRNO", System.Type.GetType("System.String"));
                dt1.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dt1 = (DataTable)ViewState["dtDoc"];
                }
             DataRow dRow;
             string strIcon=null;
                // For ids starting with "FL" the icon follows the extension: "Report.pdf" gives
                // "pdf", and images\Folder\pdf.png is used if that file exists under the
                // application; otherwise IconID, or others.png when IconID is null.
                if (FFID.Trim().StartsWith("FL"))
                {
                    strIcon = System.IO.Path.GetExtension(Filename).Replace(".", "");
                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + strIcon + ".png")))
                    {
                        strIcon = string.Format("images\\Folder\\{0}.png", strIcon);
                    }
                    else
                    {
                        strIcon = IconID == null ? string.Format("images\\Folder\\others.png") : IconID;
                    }
                }
                else if (IconID != null)
                {
                    // IconID is known to be non-null in this branch, so it is used as given.
                    strIcon = IconID == null ? "images\\Folder\\1.png" : IconID;
                }
                else
                {
                    strIcon = "images\\Folder\\1.png";
                }  
                  
                    //Check if Root Node but IS
                    string foldername = DVRootNodeName;
                  
                    // Strips the root folder from the shown path. For example, with root "Docs",
                    // "Docs\A\b.pdf" becomes "A\b.pdf". Only the leading occurrence of
                    // "Docs\" is removed.
                    if (Filename.StartsWith(foldername + "\\") ) 
                    {
                        Filename = Filename.Substring(foldername.Length + 1);
                    }
                    ClsCheckInOut objEDOModule = new ClsCheckInOut();
                    try
                    {
                        // ISCHECKOUT is "COM" when the item is checked out by the current user,
                        // "CO" when it is checked out by someone else, and "" when it is not
                        // checked out; every other column is filled the same way in all three
                        // branches, with SRNO always empty.
                        if (objEDOModule.IsCheckOut(FFID))
                        {
                            if ((objEDOModule.IsCheckoutByMe(FFID)))
                            {
                                dRow = dt1.NewRow();
                                dRow["ICON"] = strIcon;
                                dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                                dRow["FILENAMEPATH"] = Filename;
                                dRow["ATTACHMENTID"] = FFID;
                                dRow["SRNO"] = "";
                                dRow["ISCHECKOUT"] = "COM";
                                dt1.Rows.Add(dRow);
                            }
                            else
                            {
                                dRow = dt1.NewRow();
                                dRow["ICON"] = strIcon;
                                dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                                dRow["FILENAMEPATH"] = Filename;
                                dRow["ATTACHMENTID"] = FFID;
                                dRow["SRNO"] = "";
                                dRow["ISCHECKOUT"] = "CO";
                                dt1.Rows.Add(dRow);
                            }
                        }
                        else
                        {
                            dRow = dt1.NewRow();
                            dRow["ICON"] = strIcon;
                            dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            dRow["FILENAMEPATH"] = Filename;
                            dRow["ATTACHMENTID"] = FFID;
                            dRow["SRNO"] = "";
                            dRow["ISCHECKOUT"] = "";
                            dt1.Rows.Add(dRow);
                        }
                    }
                    finally
                    {
                        // Runs even when IsCheckOut or IsCheckoutByMe throws, before the exception
                        // reaches the outer catch.
                        if (objEDOModule != null) objEDOModule.Dispose();
                    }
                    DevExpress.Web.DataViewItem item = new DevExpress.Web.DataViewItem();

                    DVDocs.DataSource = dt1;
                    DVDocs.DataBind();
                    // Only added documents go into HdnAddedFileNames, using the shortened path and
                    // '#' only between entries: "" plus "A\b.pdf" gives "A\b.pdf", and a second
                    // call gives "A\b.pdf#C.doc".
                    if (added == true)
                    {
                        HdnAddedFileNames.Value = HdnAddedFileNames.Value + (HdnAddedFileNames.Value.Trim() == "" ? "" : "#") + Filename;
                    }
                    // The id is appended on every call without a duplicate check, so adding FL1
                    // twice gives two rows and "FL1#FL1".
                    HdnFileIDs.Value = HdnFileIDs.Value + (HdnFileIDs.Value.Trim() == "" ? "" : "#") + FFID;
                    ViewState["dtDoc"] = dt1;
                    dt1.Dispose();
                }
            catch (Exception E)
            {
                Common.Error_Display(E);
            }
         }
        /// <summary>
        /// Same six-column layout as AddDocs but kept in "dtUser"; the id prefix chooses the icon
        /// (WR0005, WR0006, other WR, UR, GR, PR), and UserName fills both the name and path
        /// columns.
        /// </summary>
        void AddUsers(string UserID,string UserName, string IconPath)
        {
            try
            {
                DataTable dt1;
             
                if (ViewState["dtUser"] == null)
                {
                    dt1 = new DataTable();
                    dt1.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dt1.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dt1.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dt1.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dt1.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dt1.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dt1 = (DataTable)ViewState["dtUser"];
                }
             DataRow dRow;
             // Prefixes are tested on the trimmed id, but the row stores UserID exactly as passed;
             // an id with any other prefix adds no row, yet the table is still rebound and saved.
             if (UserID.Trim().StartsWith("WR"))
             {
                 if (UserID.Trim() == "WR0005")
                 {
                     dRow = dt1.NewRow();
                     dRow["ICON"] = "images\\WorkFlow\\wf-initiator.png";
                     dRow["ATTACHMENTNAME"] = UserName;
                     dRow["FILENAMEPATH"] = UserName;
                     dRow["ATTACHMENTID"] = UserID;
                     dRow["SRNO"] = "";
                     dRow["ISCHECKOUT"] = "";
                     dt1.Rows.Add(dRow);
                 }
                 else if (UserID.Trim() == "WR0006")
                 {
                     dRow = dt1.NewRow();
                     dRow["ICON"] = "images\\WorkFlow\\list_users.png";
                     dRow["ATTACHMENTNAME"] = UserName;
                     dRow["FILENAMEPATH"] = UserName;
                     dRow["ATTACHMENTID"] = UserID;
                     dRow["SRNO"] = "";
                     dRow["ISCHECKOUT"] = "";
                     dt1.Rows.Add(dRow);
                 }
                 else
                 {
                     dRow = dt1.NewRow();
                     dRow["ICON"] = "images\\WorkFlow\\Aqua_Ball.png";
                     dRow["ATTACHMENTNAME"] = UserName;
                     dRow["FILENAMEPATH"] = UserName;
                     dRow["ATTACHMENTID"] = UserID;
                     dRow["SRNO"] = "";
                     dRow["ISCHECKOUT"] = "";
                     dt1.Rows.Add(dRow);
                 }
             }
             else if (UserID.Trim().StartsWith("UR"))
             {
                 dRow = dt1.NewRow();
                 dRow["ICON"] = "images\\WorkFlow\\user.png";
                 dRow["ATTACHMENTNAME"] = UserName;
                 dRow["FILENAMEPATH"] = UserName;
                 dRow["ATTACHMENTID"] = UserID;
                 dRow["SRNO"] = "";
                 dRow["ISCHECKOUT"] = "";
                 dt1.Rows.Add(dRow);
             }
             else if (UserID.Trim().StartsWith("GR"))
             {
                 dRow = dt1.NewRow();
                 dRow["ICON"] = "images\\WorkFlow\\group.png";
                 dRow["ATTACHMENTNAME"] = UserName;
                 dRow["FILENAMEPATH"] = UserName;
                 dRow["ATTACHMENTID"] = UserID;
                 dRow["SRNO"] = "";
                 dRow["ISCHECKOUT"] = "";
                 dt1.Rows.Add(dRow);
             }
             else if (UserID.Trim().StartsWith("PR"))
             {                
                 dRow = dt1.NewRow();
                 dRow["ICON"] = "images\\WorkFlow\\list_users.png";
                 dRow["ATTACHMENTNAME"] = UserName;
                 dRow["FILENAMEPATH"] = UserName;
                 dRow["ATTACHMENTID"] = UserID;
                 dRow["SRNO"] = "";
                 dRow["ISCHECKOUT"] = "";
                 dt1.Rows.Add(dRow);
             }
                             
         
                    // DVDocs becomes bound to the user table, replacing any document rows it was
                    // showing; both lists share this one view.
                    DVDocs.DataSource = dt1;
                    DVDocs.DataBind();
                    ViewState["dtUser"] = dt1;
                }
            catch (Exception E)
            {
                Common.Error_Display(E);
            }
         }


        /// <summary>
        /// Finds the label ASPxLabel1 in the item that raised the command and reads its text; any
        /// exception, for instance from a missing label, is caught and ignored.
        /// </summary>
        protected void DVDocs_ItemCommand(object source, DataViewItemCommandEventArgs e)
        {
           
            try
            {
                DevExpress.Web.ASPxLabel lblFileName = (DevExpress.Web.ASPxLabel)((ASPxDataView)source).FindItemControl("ASPxLabel1", e.Item);
                string _filename = lblFileName.Text;
            }
            catch (Exception)
            {
                
                
            }

        }
    }
    /// <summary>
    /// Plain holder for one attachment's checkout flag, id, name and path; in this control it is
    /// only the type of _GetFocusedItem.
    /// </summary>
    public class FocusArg
    {

        public bool IsCheckOut;
        public string AttachmentID;
        public string AttachmentName;
        public string FilePath;

    }
}
