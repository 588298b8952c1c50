/*
 * Lets a user collect files for import into the folder named by the FDID request value, and assign
 * each file a profile, property values, a section and a description before upload. The state lives
 * in a DataSet in ViewState["DSFiles"]. Its "IMPORTFILES" table holds one row per file, keyed by
 * FILEQUEUEID, and each file has its own property table whose name is that queue ID. Page_Load
 * sends each postback to a branch chosen by the posted event argument: validate, attach, select a
 * file, or record a finished upload. The first load must fill the profile and section lists first,
 * because AddImportFile reads "DefaultProfileID" and "DSSection" from ViewState.
 * CurProfilePropertyValues has to be set before each bind of GrdProfileProps, because the row
 * handler reads it.
 */
using System;
using System.Threading;
using System.Globalization;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Collections;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Linq;
using Resources;

namespace EvlaVia
{
    public partial class ImportFile : System.Web.UI.Page
    {
        /// <summary>
        /// Re-read from Request["FDID"] in both branches of Page_Load, because a public field does
        /// not survive between requests.
        /// </summary>
        public string FolderID = "";
        /// <summary>
        /// Value lists (the second table from GetProfilePropertiesDBValues) that
        /// GrdProfileProps_RowDataBound passes to each row editor. The field is not kept across
        /// requests, so it is null unless assigned before DataBind.
        /// </summary>
        private DataTable CurProfilePropertyValues;

        #region [InitializeCulture]
        /// <summary>
        /// Both cultures come from the LNCulture app setting, with user overrides off. They are set
        /// before base.InitializeCulture, so resource lookups and formatting use that culture. A
        /// missing setting makes new CultureInfo(null) throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        #endregion

        #region [Page Load Event]
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    GrdAttachments.ControlStyle.BackColor = Color.White;
                    FolderID = Request["FDID"];
                    // SelectedFileQueueID must be "" before DDLProfiles_SelectedIndexChanged runs.
                    // That handler calls ToString on it and only displays properties while it is
                    // empty. The default profile ID saved here becomes the starting profile of
                    // every file that AddImportFile later adds.
                    ClsProfile objProfile = new ClsProfile();

                    // Intialize Selected file queue ID as balnk
                    ViewState["SelectedFileQueueID"] = "";

                    // Fill Profiles DropDown
                    ViewState["DefaultProfileID"] = objProfile.FillFolderProfilesDDL(DDLProfiles, FolderID, true); ;

                    // Show Default Profile Properties 
                    DDLProfiles_SelectedIndexChanged(sender, e);

                    // Fill Section
                    ClsSection objSection = new ClsSection();
                    // Kept in ViewState so that AddImportFile can pass it to GetDefaultSectionID
                    // on a later postback.
                    ViewState["DSSection"] = objSection.FillFolderSectionDDL(DDLSection, FolderID);
                }
                else
                {
                    FolderID = Request["FDID"];
                    // The client posts a command name as the event argument, and only these four
                    // commands are handled; any other postback does nothing but the finally block.
                    if (Request[postEventArgumentID] == "ValidateProfileProperties")
                    {
                        //Validate profile properties and Upload files
                        string val = ValidateProfilesProperties();
                        // A non-empty result is the joined messages of the files that failed
                        // validation. It is shown in an alert after the A363 resource text, and no
                        // upload starts.
                        if (val != "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A363 + "\\n" + "{0}\");", val), true);
                        }
                        else
                        {
                            // Every file passed, so the client script UploadFiles() is started.
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "UploadFiles();", true);
                        }
                    }
                    else if (Request[postEventArgumentID] == "AttachFiles")
                    {
                        // Add selected files to the grid. this commanid is sent from child frame
                        AddImportFile(TxtFilesAttached.Value);
                        // The hidden field holds "path:queueId" entries separated by '|', which
                        // AddImportFile parses into rows.
                        FillImportFilesGrid();
                        UPFiles.Update();
                    }
                    else if (Request[postEventArgumentID] == "SelectFile")
                    {
                        // Guards the ToString calls below in case the key was never set on this
                        // page's ViewState.
                        if (ViewState["SelectedFileQueueID"] == null)
                        {
                            ViewState["SelectedFileQueueID"] = "";
                        }
                        //Select or dselect any file
                        System.Collections.Generic.List<object> SelectedFileQueueID = GrdAttachments.GetSelectedFieldValues(new string[] { "FILEQUEUEID" });
                        // Takes the first selected key. With nothing selected, [0] throws and the
                        // outer catch reports it.
                        string Selected = SelectedFileQueueID[0].ToString();

                        // Only a real change of selection does work. The grid edits of the file
                        // being left are first written into its own table, or they would be lost
                        // when the grid is rebound for the new file.
                        if (Selected != ViewState["SelectedFileQueueID"].ToString())
                        {
                            if (ViewState["SelectedFileQueueID"].ToString() != "")
                            {
                                // Save Profile properties modified in Document Properties 
                                SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, ((DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]));
                            }

                            // if profile has been assigned to file then show assigned profile otherwise show default profile
                            if (((DataSet)ViewState["DSFiles"]).Tables[Selected].Rows.Count > 0)
                            {
                                // The file's table has rows, so its own stored values, profile,
                                // description and section are shown.
                                ShowFileProfileProperties(Selected);
                            }
                            else
                            {
                                // An empty per-file table falls back to the default profile's
                                // properties.
                                ShowProfileProperties(ViewState["DefaultProfileID"].ToString());
                            }

                            ViewState["SelectedFileQueueID"] = Selected;
                        }
                        // Refreshes the update panel that holds the properties grid, profile,
                        // section and description editors.
                        UPProperties.Update();
                    }
                    else if ((Request[postEventArgumentID].Contains("SetUploadedFileProfile")))
                    {
                        // The i-th entries of param1, data, type, Types and Length together
                        // describe the i-th stored procedure parameter, so every list must be
                        // appended in the same order.
                        ArrayList param1 = new ArrayList();
                        ArrayList data = new ArrayList();
                        ArrayList type = new ArrayList();
                        ArrayList Types = new ArrayList();
                        ArrayList Length = new ArrayList();
                        ArrayList output = new ArrayList();
                        DBOperation.clsSQLDBOperation objSql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        try
                        {
                            // The argument has the form
                            // "SetUploadedFileProfile##<queueId>##<fileId>". For example,
                            // "SetUploadedFileProfile##Q7##F1" gives ["Q7","F1"], so the queue ID
                            // is Q7 and the file ID is F1. With fewer than two parts, the indexing
                            // throws into the catch below.
                            string[] strDocumentInfo = Request[postEventArgumentID].Replace("SetUploadedFileProfile##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                            string strFileID = strDocumentInfo[1];
                            string strUploadQueueID = strDocumentInfo[0];
                            // Rows.Find works because FILEQUEUEID is the primary key of
                            // IMPORTFILES. An unknown ID gives null, and the indexer then throws
                            // into the catch.
                            string strFileName = ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows.Find(strUploadQueueID)["UPLOADSTATUS"].ToString();
                            // The profile is read from the first row of the file's own property
                            // table.
                            string ProfileID = ((DataSet)ViewState["DSFiles"]).Tables[strUploadQueueID].Rows[0]["PROFILEID"].ToString();
                            string FileDescription = "";
                            string FileSectionID = "";
                            DataTable FileProperties = GetFileProfileProperties(strUploadQueueID);
                            DataTable dtUploadFiles = ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"];
                            DataRow drUploadFile = dtUploadFiles.Rows.Find(strUploadQueueID);
                            FileDescription = drUploadFile["FILEDESCRIPTION"].ToString();
                            FileSectionID = drUploadFile["FILESECTION"].ToString();
                            // Status "2" is set before the call, so if the procedure throws the
                            // row keeps it and the grid shows the error icon. After success it
                            // becomes "1".
                            drUploadFile["UPLOADSTATUS"] = "2";

                            param1.Add("PROFILEID");
                            data.Add(ProfileID);
                            type.Add(1);
                            Types.Add(SqlDbType.Char);
                            Length.Add(6);

                            param1.Add("FID");
                            data.Add(strFileID);
                            type.Add(1);
                            Types.Add(SqlDbType.Char);
                            Length.Add(10);

                            param1.Add("FILEDESC");
                            data.Add(FileDescription);
                            type.Add(1);
                            Types.Add(SqlDbType.NVarChar);
                            Length.Add(500);

                            param1.Add("SECTIONID");
                            data.Add(FileSectionID);
                            type.Add(1);
                            Types.Add(SqlDbType.NVarChar);
                            Length.Add(10);

                            // The value for this parameter is appended below, after the checks.
                            // IDs 5 and 9 give "5,9," with a trailing comma, and a file with no
                            // property rows sends DBNull.
                            param1.Add("PROPERTYIDS");
                            type.Add(1);
                            Types.Add(SqlDbType.VarChar);
                            Length.Add(1000);

                            if (FileProperties.Rows.Count > 0)
                            {
                                string strPropertyID = string.Empty;
                                foreach (DataRow dr in FileProperties.Rows)
                                {
                                    strPropertyID += dr["PROPERTYID"].ToString() + ",";
                                }
                                data.Add(strPropertyID);
                            }
                            else
                            {
                                data.Add(System.DBNull.Value);
                            }

                            // Its value is likewise appended after the checks, and it lines up
                            // with PROPERTYIDS by position.
                            param1.Add("PROPERTYVALS");
                            type.Add(1);
                            Types.Add(SqlDbType.NVarChar);
                            Length.Add(1000);

                            if (FileProperties.Rows.Count > 0)
                            {
                                string strPropertyValue = string.Empty;
                                string strPropertyValue1 = string.Empty;
                                foreach (DataRow dr in FileProperties.Rows)
                                {
                                    // Each trimmed value is followed by the ♠ separator, while
                                    // strPropertyValue1 collects only separators. The two strings
                                    // match only when every value is blank. For example, "Invoice"
                                    // and " " give "Invoice♠♠", which is sent; "" and " " give
                                    // "♠♠", which equals the separator string, so DBNull is sent.
                                    strPropertyValue = strPropertyValue + dr["PROPERTYVALUE"].ToString().Trim() + "♠";
                                    strPropertyValue1 = strPropertyValue1 + "♠";
                                }
                                if (strPropertyValue1 == strPropertyValue)
                                {
                                    data.Add(System.DBNull.Value);
                                }
                                else
                                {
                                    data.Add(strPropertyValue);
                                }
                            }
                            else
                            {
                                data.Add(System.DBNull.Value);
                            }

                            // Runs the update with the parameter lists built above.
                            objSql.storeProcedureNonQuery("UPDATE_PROFILE_PROPERTY", param1, data, type, ref output, Types, Length);
                            drUploadFile["UPLOADSTATUS"] = "1";

                            // Rebinds so that the row's new status icon appears through
                            // GrdAttachments_HtmlRowCreated.
                            FillImportFilesGrid();
                            UPFiles.Update();                         
                        }
                        catch (Exception ex)
                        {
                            // After a failure the row keeps status "2", and the grid is still
                            // refreshed so the error icon shows.
                            Common.Error_Display(ex);
                            FillImportFilesGrid();
                            UPFiles.Update();
                        }
                        finally
                        {
                            // The connection is closed only if the helper reports it open.
                            if (objSql.blnConOpen)
                            {
                                objSql.closeConnection();
                            }

                            // The lists are cleared whether or not the update succeeded.
                            param1.Clear();
                            data.Clear();
                            type.Clear();
                            output.Clear();
                            Types.Clear();
                            Length.Clear();               
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // Errors from any branch are both logged and shown to the user.
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every pass through Page_Load, caught error or not, so the client
                // progress window is hidden.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }
        #endregion

        #region[DuplicateFiles]
        /// <summary>
        /// Checks each listed file name against the folder through the SQL function
        /// ISDUPLICATEBYNAME. Matches are collected in dtDuplicate and per-file errors in dtResult.
        /// Both are stored in Session, and a popup window is opened for the duplicate list or else
        /// for the error list.
        /// </summary>
        private void DuplicateFiles()
        {
            DBOperation.clsSQLDBOperation objSql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataSet dsFiles = new DataSet();
            DataTable dtResult = new DataTable();
            dsFiles = (DataSet)ViewState["DSFiles"];
            string operation = "Upload";

            try
            {
                objSql.OpenConnection();
                dtResult = AssignTable();
                DataTable dtDuplicate = DuplicateFileFolderTable();

                if (dsFiles.Tables.Count > 0)
                {
                    // Tables[0] is IMPORTFILES, because AddImportFile adds it first and later
                    // table swaps only touch the per-file tables.
                    for (int i = 0; i <= dsFiles.Tables[0].Rows.Count - 1; i++)
                    {
                        string SourceID = string.Empty;
                        string SourceName = dsFiles.Tables[0].Rows[i]["FILENAME"].ToString();

                        try
                        {
                            ArrayList param1 = new ArrayList();
                            ArrayList data = new ArrayList();
                            // Single quotes are doubled to stay inside the SQL literals, so
                            // "o'neil.doc" becomes 'O''NEIL.DOC'. The name is upper-cased, and a
                            // null FolderID is sent as an empty string.
                            string isDuplicate = Convert.ToString(objSql.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + SourceName.Replace("'", "''").ToUpper() + "','" + (FolderID ?? "").Replace("'", "''") + "',0)", false));
                            if (isDuplicate == "-1")
                            {
                                param1.Add("FFID");
                                param1.Add("OPERATION");
                                param1.Add("DESTID");
                                param1.Add("UID");
                                param1.Add("DUPLICATE");
                                param1.Add("USERDECISION");
                                param1.Add("VERSIONNOTE");
                                param1.Add("DUPLICATEFID");

                                data.Add(SourceID);
                                data.Add(operation);
                                data.Add(FolderID);
                                data.Add(clsAppSetting.ApplicationSetting.UserID);
                                data.Add(0);
                                data.Add(0);
                                data.Add("");
                                data.Add(isDuplicate);
                            }
                            else
                            {
                                // Any result other than "-1" is recorded as a duplicate row, with
                                // the function's result stored as DID.
                                DataRow dr = dtDuplicate.NewRow();
                                dr["SID"] = SourceID;
                                dr["DID"] = isDuplicate;
                                dr["FILESIZE"] = dsFiles.Tables[0].Rows[i]["FILESIZE"];
                                dr["CREATEDDATE"] = dsFiles.Tables[0].Rows[i]["CREATEDDATE"];
                                dtDuplicate.Rows.Add(dr);
                            }
                        }
                        catch (Exception e)
                        {
                            Common.Error_Display(e);
                            // A message containing a backtick is split on '?' into
                            // "description#id" segments, and the segment after the last '?' is
                            // skipped. For example, "a#1?b#2?`" gives rows (ID 1, "a") and (ID 2,
                            // "b").
                            if (e.Message.Contains('`'))
                            {
                                string[] multipleDest = e.Message.Split('?');
                                int j = 0;
                                for (; j < multipleDest.Length - 1; j++)
                                {
                                    DataRow drRow = dtResult.NewRow();
                                    drRow["ID"] = multipleDest[j].Split('#')[1];
                                    string strPath = Common.GetPath(SourceID, "N");
                                    // The path after the first '>' in GetPath's result is used for
                                    // both PATH and NAME. A result without '>' throws here and
                                    // leaves through the outer catch.
                                    string[] strPaths = strPath.Split('>');
                                    drRow["NAME"] = System.IO.Path.GetFileName(strPaths[1]);
                                    drRow["PATH"] = strPaths[1];
                                    drRow["DISCRIPTION"] = multipleDest[j].Split('#')[0];

                                    dtResult.Rows.Add(drRow);
                                }
                            }
                            else
                            {
                                DataRow drRow = dtResult.NewRow();
                                drRow["ID"] = SourceID;
                                string strPath = Common.GetPath(SourceID, "N");
                                string[] strPaths = strPath.Split('>');
                                drRow["NAME"] = System.IO.Path.GetFileName(strPaths[1]);
                                drRow["PATH"] = strPaths[1];
                                drRow["DISCRIPTION"] = e.Message;
                                dtResult.Rows.Add(drRow);
                            }
                        }
                    }
                }
                // The error table is stored even when empty. A duplicate list takes priority, so
                // only one window opens.
                System.Web.HttpContext.Current.Session["DTFAILEDRESULT"] = dtResult;
                if (dtDuplicate.Rows.Count > 0)
                {
                    System.Web.HttpContext.Current.Session["DTDUPFILEFOLDER"] = dtDuplicate;
                    Common.ShowWindow(Resources.Resource.App_Duplicate, "unprocessedlist.aspx?DEST=" + FolderID + "&OPERATION=" + operation);
                }
                else if (dtResult.Rows.Count > 0 && dtResult.Rows.Count > 0)
                {
                    Common.ShowWindow(Resources.Resource.App_ErrorList, "unprocessedlist.aspx?DEST=ERROR&OPERATION=ERROR");
                }
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                return;
            }
            finally
            {
                if (objSql.blnConOpen)
                {
                    objSql.closeConnection();
                }
                objSql.Dispose();
            }
        }
        /// <summary>
        /// Builds the empty error table with the four string columns that DuplicateFiles fills; the
        /// "DISCRIPTION" column is spelled as written there.
        /// </summary>
        private DataTable AssignTable()
        {
            DataTable dtResult = new DataTable();
            DataColumn[] column = new DataColumn[4];
            try
            {
                column[0] = new DataColumn("ID", System.Type.GetType("System.String"));
                column[1] = new DataColumn("NAME", System.Type.GetType("System.String"));
                column[2] = new DataColumn("DISCRIPTION", System.Type.GetType("System.String"));
                column[3] = new DataColumn("PATH", System.Type.GetType("System.String"));

                dtResult.Columns.AddRange(column);
                return dtResult;
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                return dtResult;
            }
            finally
            {
                dtResult.Dispose();
                column = null;
            }
        }
        /// <summary>
        /// Builds the empty duplicate table, with CREATEDDATE typed DateTime and the other three
        /// columns strings.
        /// </summary>
        private DataTable DuplicateFileFolderTable()
        {
            DataTable dtDuplicate = new DataTable();
            try
            {
                dtDuplicate.Columns.Add("SID", System.Type.GetType("System.String"));
                dtDuplicate.Columns.Add("DID", System.Type.GetType("System.String"));
                dtDuplicate.Columns.Add("FILESIZE", System.Type.GetType("System.String"));
                dtDuplicate.Columns.Add("CREATEDDATE", System.Type.GetType("System.DateTime"));

                return dtDuplicate;

            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                return dtDuplicate;
            }
            finally
            {
                dtDuplicate.Dispose();
            }
        }
        #endregion

        #region [FillImportFilesGrid]
        /// <summary>
        /// Binds the attachment grid to the saved DataSet, or to a fresh one holding only an empty
        /// IMPORTFILES table. The property editors are then enabled only while files exist.
        /// </summary>
        private void FillImportFilesGrid()
        {
            DataSet dsFilesanProps;
            if (ViewState["DSFiles"] != null)
            {
                dsFilesanProps = (DataSet)ViewState["DSFiles"];
            }
            else
            {
                dsFilesanProps = new DataSet();
                dsFilesanProps.Tables.Add(GetImportFilesBlankTable());
            }

            GrdAttachments.DataSource = dsFilesanProps;
            GrdAttachments.DataBind();
            GrdAttachments.ControlStyle.BackColor = Color.White;
            if (dsFilesanProps.Tables[0].Rows.Count < 1)
            {
                DDLProfiles.ClientEnabled = false;
                GrdProfileProps.Enabled = false;
                DDLSection.ClientEnabled = false;
                TxtDescription.ClientEnabled = false;                
            }
            else
            {
                DDLProfiles.ClientEnabled = true;
                GrdProfileProps.Enabled = true;
                // The section list stays disabled when the folder has no sections, even if files
                // exist.
                DDLSection.ClientEnabled = DDLSection.Items.Count > 0 ? true : false;
                TxtDescription.ClientEnabled = true;
            }
        }
        #endregion

        #region[Remove Attached File]
        /// <summary>
        /// Removes a file's IMPORTFILES row and its per-file property table, then fixes the
        /// selection and the buttons.
        /// </summary>
        private void RemoveImportFile(string FileQueueID)
        {
            DataSet dsFilesanProps = (DataSet)ViewState["DSFiles"];

            try
            {
                // The row index is found by a linear scan; -1 means the queue ID is not listed,
                // and then nothing is deleted.
                int RowToRemove = -1;
                int i = 0;
                foreach (DataRow dr in dsFilesanProps.Tables["IMPORTFILES"].Rows)
                {
                    if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        RowToRemove = i;
                        break;
                    }
                    i++;
                }
                if (RowToRemove >= 0)
                {
                    dsFilesanProps.Tables["IMPORTFILES"].Rows[RowToRemove].Delete();
                    // Tables.Remove throws ArgumentException if no table of that name exists, and
                    // the catch below reports it.
                    dsFilesanProps.Tables.Remove(FileQueueID);
                    ViewState["DSFiles"] = dsFilesanProps;
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "RemoveFileCount", "RemoveFilecount();", true);
                }

                // With no files left, import and apply-to-all are disabled.
                if (dsFilesanProps.Tables["IMPORTFILES"].Rows.Count < 1)
                {
                    BtnImport.Enabled = false;
                    btnApplytoAll.Enabled = false;
                    UPProperties.Update();
                }

                // Clears the remembered selection when the removed file was selected, so
                // SelectDefaultFileQueueID can highlight the first remaining row.
                if (GetSelectedFileQueueID() == FileQueueID)
                {
                    ViewState["SelectedFileQueueID"] = "";                  
                }
                SelectDefaultFileQueueID();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        #region [AddImportFile]
        /// <summary>
        /// Parses "path:queueId" entries separated by '|' into new IMPORTFILES rows, and gives each
        /// new queue ID a copy of the default profile's properties.
        /// </summary>
        private void AddImportFile(string FilePathNames)
        {
            DataSet dsFilesanProps = new DataSet();
            try
            {
                if (ViewState["DSFiles"] == null)
                {
                    dsFilesanProps.Tables.Add(GetImportFilesBlankTable());
                }
                else
                {
                    dsFilesanProps = (DataSet)ViewState["DSFiles"];
                }

                // For "a.pdf:Q1|b.txt:Q2|" the trailing empty entry is skipped by the check below,
                // so two rows are added.
                string[] FilePathList = FilePathNames.Split('|');
                
                //Assigining default value of section
                string DefaultSectionID = "";
                if (FilePathList.Length > 0)
                {
                    ClsSection objSection = new ClsSection();
                    DefaultSectionID = objSection.GetDefaultSectionID((DataSet)ViewState["DSSection"]);
                }

                //Receiving through file path names  
                for (int i = 0; i < FilePathList.Length; i++)
                {
                    if (FilePathList[i] != "")
                    {
                        string[] FilePath_FileQueueID = FilePathList[i].Split(':');

                        // Values are positional: FILENAME (directory stripped), FILEQUEUEID, an
                        // empty description, status "0" and the default section, with FILESIZE and
                        // CREATEDDATE left null. A queue ID already listed violates the primary
                        // key and throws into the catch.
                        dsFilesanProps.Tables["IMPORTFILES"].Rows.Add(System.IO.Path.GetFileName(FilePath_FileQueueID[0]), FilePath_FileQueueID[1], "", "0", DefaultSectionID);

                        // A property table is created only for a queue ID that has none. It is
                        // named after that ID so later lookups by queue ID find it.
                        if (dsFilesanProps.Tables[FilePath_FileQueueID[1]] == null)
                        {
                            DataTable dt = new ClsProfile().GetProfilePropertiesDBValues(ViewState["DefaultProfileID"].ToString())[0];
                            dt.TableName = FilePath_FileQueueID[1];
                            dsFilesanProps.Tables.Add(dt);
                        }
                    }
                }

                ViewState["DSFiles"] = dsFilesanProps;
                SelectDefaultFileQueueID();
                // Both Enabled and ClientEnabled are set for the import button, so it works on the
                // server and in the browser.
                BtnImport.Enabled = true;
                BtnImport.ClientEnabled = true;
                btnApplytoAll.Enabled = true;
                UPProperties.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
        }
        #endregion

        #region[Remove Attachments - Button click]

        /// <summary>
        /// Only a button whose tooltip is still "Remove" removes the file.
        /// GrdAttachments_HtmlRowCreated changes the tooltip of uploaded or failed rows, and
        /// CommandName supplies the queue ID.
        /// </summary>
        protected void BtnRemove_Click(object sender, ImageClickEventArgs e)
        {
            System.Web.UI.WebControls.ImageButton img = ((System.Web.UI.WebControls.ImageButton)sender);
            if (img.ToolTip == "Remove")
            {
                RemoveImportFile(img.CommandName);
                FillImportFilesGrid();
            }
        }
        #endregion

        #region [Profile Properties]
        /// <summary>
        /// Shows the chosen profile's properties. When a file is selected, its table is replaced
        /// with that profile's fresh database values, which discards earlier edits, and the current
        /// description and section are saved with it.
        /// </summary>
        protected void DDLProfiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            ShowProfileProperties(DDLProfiles.Value.ToString());
            // Save Profile Properties to the currently selected FilequeueID    
            if (ViewState["SelectedFileQueueID"].ToString() != "")
            {
                SetFileProfileProperties(GetSelectedFileQueueID(), new ClsProfile().GetProfilePropertiesDBValues(DDLProfiles.Value.ToString())[0]);
            }
        }

        /// <summary>
        /// Each data row gets its editor built from the row's PROPERTYID and the current value
        /// lists.
        /// </summary>
        protected void GrdProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                new ClsProfile().CreateProfilePropertyGridRow(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues);
            }
        }

        /// <summary>
        /// Adds one more value row for the clicked property. Current grid edits are saved first.
        /// Nothing happens if the clicked row is blank, or if an empty row for the same property
        /// already exists from the clicked row down. For example, [Author="Ann"] becomes
        /// [Author="Ann", (null)=""], and a second click then does nothing.
        /// </summary>
        protected void BtnAddProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            DataTable ProfilePropertiesTable = GetFileProfileProperties(GetSelectedFileQueueID());
            ProfilePropertiesTable = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, ProfilePropertiesTable);

            System.Web.UI.WebControls.ImageButton img = (System.Web.UI.WebControls.ImageButton)sender;
            // CommandArgument carries the row index in the property table, as a 16-bit number.
            int ClickedRow = Convert.ToInt16(img.CommandArgument);
            DataRow CurrentRow = ProfilePropertiesTable.Rows[ClickedRow];

            if (CurrentRow["PROPERTYVALUE"].ToString().Trim() == "")
                return;

            string PropertyID = CurrentRow["PROPERTYID"].ToString().Trim();

            for (int i = ClickedRow; i <= ProfilePropertiesTable.Rows.Count - 1; i++)
            {
                DataRow newRow1 = ProfilePropertiesTable.Rows[i];
                if (newRow1["PROPERTYID"].ToString() == PropertyID && newRow1["PROPERTYVALUE"].ToString() == "")
                {
                    return;
                }
            }
            CurrentRow = ProfilePropertiesTable.NewRow();
            CurrentRow.ItemArray = ProfilePropertiesTable.Rows[ClickedRow].ItemArray;
            // A DBNull PROPERTYNAME marks the row as added. BtnRemoveProfileProperty_Click deletes
            // such rows outright instead of blanking them.
            CurrentRow["PROPERTYNAME"] = System.DBNull.Value;
            CurrentRow["PROPERTYVALUE"] = "";
            ProfilePropertiesTable.Rows.InsertAt(CurrentRow, ClickedRow + 1);
            SetFileProfileProperties(GetSelectedFileQueueID(), ProfilePropertiesTable);
            string strProfileID = ((DataSet)ViewState["DSFiles"]).Tables[GetSelectedFileQueueID()].Rows[0]["PROFILEID"].ToString();
            // The value lists are reloaded before DataBind because RowDataBound needs them on this
            // request.
            CurProfilePropertyValues = GetProfilePropertiesValueList(strProfileID);
            GrdProfileProps.DataSource = ProfilePropertiesTable;
            GrdProfileProps.DataBind();
            ProfilePropertiesTable.Dispose();
        }

        /// <summary>
        /// Removes an added value row, or only blanks the value of one of the profile's own rows,
        /// so the base property list stays intact. Grid edits are saved into the file's table
        /// first.
        /// </summary>
        protected void BtnRemoveProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            System.Web.UI.WebControls.ImageButton img = (System.Web.UI.WebControls.ImageButton)sender;
            int ClickedRow = Convert.ToInt16(img.CommandArgument);
            DataTable ProfilePropertiesTable = GetFileProfileProperties(GetSelectedFileQueueID());
            ProfilePropertiesTable = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, ProfilePropertiesTable);

            if (ProfilePropertiesTable.Rows[ClickedRow]["PROPERTYNAME"] == System.DBNull.Value)
            {
                ProfilePropertiesTable.Rows.RemoveAt(ClickedRow);
            }
            else
            {
                ProfilePropertiesTable.Rows[ClickedRow]["PROPERTYVALUE"] = "";
            }

            SetFileProfileProperties(GetSelectedFileQueueID(), ProfilePropertiesTable);

            string strProfileID = ((DataSet)ViewState["DSFiles"]).Tables[GetSelectedFileQueueID()].Rows[0]["PROFILEID"].ToString();
            CurProfilePropertyValues = GetProfilePropertiesValueList(strProfileID);

            GrdProfileProps.DataSource = ProfilePropertiesTable;
            GrdProfileProps.DataBind();
            ProfilePropertiesTable.Dispose();
        }

        /// <summary>
        /// Replaces the file's property table with DT, renamed to the queue ID. It also copies the
        /// current description and section controls into that file's IMPORTFILES row, so callers
        /// must save before the controls are loaded with another file's values.
        /// </summary>
        private void SetFileProfileProperties(string FileQueueID, DataTable DT)
        {
            DataSet dsFilesanProps = (DataSet)ViewState["DSFiles"];
            // Tables.Remove throws when the queue ID has no table, which stops the save.
            dsFilesanProps.Tables.Remove(FileQueueID);
            DT.TableName = FileQueueID;
            dsFilesanProps.Tables.Add(DT);
            foreach (DataRow dr in dsFilesanProps.Tables["IMPORTFILES"].Rows)
            {
                if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                {
                    dr["FILEDESCRIPTION"] = TxtDescription.Text.Trim();
                    dr["FILESECTION"] = DDLSection.Value;
                    break;
                }
            }

            dsFilesanProps.Dispose();
        }

        /// <summary>
        /// The DataTableCollection indexer returns null when no table has that name.
        /// </summary>
        private DataTable GetFileProfileProperties(string FileQueueID)
        {
            DataSet dsFilesanProps = (DataSet)ViewState["DSFiles"];
            return dsFilesanProps.Tables[FileQueueID];
        }

        /// <summary>
        /// dt[0] supplies the grid rows and dt[1] the value lists used while each row is bound.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID)
        {
            ClsProfile objProfile = new ClsProfile();

            DataTable[] dt = objProfile.GetProfilePropertiesDBValues(PROFILEID);

            CurProfilePropertyValues = dt[1];

            GrdProfileProps.DataSource = dt[0];
            GrdProfileProps.DataBind();

            dt[0].Dispose();
            dt[1].Dispose();
        }

        /// <summary>
        /// Selects the file's profile in the dropdown, binds the file's own table so that edits and
        /// added rows reappear, and loads its description and section into the editors.
        /// </summary>
        private void ShowFileProfileProperties(string FileQueueID)
        {
            string ProfileID = ((DataSet)ViewState["DSFiles"]).Tables[FileQueueID].Rows[0]["PROFILEID"].ToString();
            DDLProfiles.Value = ProfileID;

            ClsProfile objProfile = new ClsProfile();
            DataTable[] dt = objProfile.GetProfilePropertiesDBValues(ProfileID);

            CurProfilePropertyValues = dt[1];

            GrdProfileProps.DataSource = GetFileProfileProperties(FileQueueID);
            GrdProfileProps.DataBind();

            dt[0].Dispose();
            dt[1].Dispose();

            foreach (DataRow dr in ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows)
            {
                if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                {
                    TxtDescription.Text = dr["FILEDESCRIPTION"].ToString();
                    DDLSection.Value = dr["FILESECTION"];
                    break;
                }
            }
        }

        /// <summary>
        /// Returns null when the profile lookup yields fewer than two tables.
        /// </summary>
        private DataTable GetProfilePropertiesValueList(string PROFILEID)
        {

            ClsProfile objProfile = new ClsProfile();
            DataTable[] dt = objProfile.GetProfilePropertiesDBValues(PROFILEID);
            if (dt.Length > 1)
            {
                return dt[1];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// The column order must match the positional Rows.Add in AddImportFile. The FILEQUEUEID
        /// key lets Rows.Find work and rejects a repeated queue ID.
        /// </summary>
        private DataTable GetImportFilesBlankTable()
        {

            DataTable dtImportFiles = new DataTable("IMPORTFILES");
            dtImportFiles.Columns.Add(new DataColumn("FILENAME"));
            dtImportFiles.Columns.Add(new DataColumn("FILEQUEUEID"));
            dtImportFiles.PrimaryKey = new DataColumn[] { dtImportFiles.Columns["FILEQUEUEID"] };
            dtImportFiles.Columns.Add(new DataColumn("FILEDESCRIPTION"));
            dtImportFiles.Columns.Add(new DataColumn("UPLOADSTATUS"));
            dtImportFiles.Columns.Add(new DataColumn("FILESECTION"));
            dtImportFiles.Columns.Add(new DataColumn("FILESIZE"));
            dtImportFiles.Columns.Add(new DataColumn("CREATEDDATE"));

            return dtImportFiles;
        }

        /// <summary>
        /// Only highlights the first file in the grid when nothing is selected.
        /// ViewState["SelectedFileQueueID"] itself is set only by the SelectFile postback.
        /// </summary>
        private void SelectDefaultFileQueueID()
        {
            if (ViewState["SelectedFileQueueID"].ToString() == "" && ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows.Count > 0)
            {
                string FileQueueID = ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[0]["FILEQUEUEID"].ToString();
                GrdAttachments.Selection.SelectRowByKey(FileQueueID);
            }

        }

        /// <summary>
        /// With no stored selection, the first listed file counts as selected, matching the row
        /// SelectDefaultFileQueueID highlights. An empty list makes Rows[0] throw.
        /// </summary>
        private string GetSelectedFileQueueID()
        {
            if (ViewState["SelectedFileQueueID"].ToString() == "")
            {
                return ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[0]["FILEQUEUEID"].ToString();
            }
            else
            {
                return ViewState["SelectedFileQueueID"].ToString();
            }
        }

        /// <summary>
        /// Gives every file a copy of the selected file's current grid values. Through
        /// SetFileProfileProperties each file also takes the current description and section.
        /// Copy() is needed because one DataTable cannot be added to more than one DataSet or twice
        /// to the same one.
        /// </summary>
        protected void BtnApplyToAll_Click(object sender, EventArgs e)
        {
            DataTable ProfilePropertiesTable = GetFileProfileProperties(GetSelectedFileQueueID());
            ProfilePropertiesTable = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, ProfilePropertiesTable);

            DataSet ds = (DataSet)ViewState["DSFiles"];
            foreach (DataRow dr in ds.Tables["IMPORTFILES"].Rows)
            {
                SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), ProfilePropertiesTable.Copy());
            }
            ds.Dispose();
            ProfilePropertiesTable.Dispose();

        }

        /// <summary>
        /// Saves the selected file's unsaved grid edits first, because they exist only in the grid.
        /// It then joins each file's validation message in IMPORTFILES order; an empty result means
        /// every file passed.
        /// </summary>
        protected string ValidateProfilesProperties()
        {
            ClsProfile objProfile = new ClsProfile();
            string strMessage = "";
            DataSet dsFiles = ((DataSet)ViewState["DSFiles"]);
            foreach (DataRow dr in dsFiles.Tables["IMPORTFILES"].Rows)
            {
                if (dr["FILEQUEUEID"].ToString() == GetSelectedFileQueueID())
                {
                    SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, ((DataSet)ViewState["DSFiles"]).Tables[dr["FILEQUEUEID"].ToString()]));
                }
                strMessage += objProfile.ValidateProfilePropertiesValues(dr["FILENAME"].ToString(), GetFileProfileProperties(dr["FILEQUEUEID"].ToString()));
            }
            dsFiles.Dispose();

            return strMessage;
        }
        #endregion

        #region[Set Image button for importfileslist]
        /// <summary>
        /// Swaps the remove button for a done or error icon once a file has an upload result.
        /// Clearing OnClientClick and replacing the "Remove" tooltip keeps BtnRemove_Click from
        /// removing the file.
        /// </summary>
        protected void GrdAttachments_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == DevExpress.Web.GridViewRowType.Data)
            {
                // The status is looked up by position, so this relies on the grid showing rows in
                // IMPORTFILES order.
                string strUploadStatus = ((DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[e.VisibleIndex]["UPLOADSTATUS"].ToString();
                if (strUploadStatus != "0")//"0"-has not uploaded, "1"-succeeded upload,"2"-failed
                {
                    // The template of the second grid column holds the BtnRemove button, and a row
                    // without it is skipped.
                    System.Web.UI.WebControls.ImageButton imgt = (System.Web.UI.WebControls.ImageButton)GrdAttachments.FindRowCellTemplateControl(e.VisibleIndex, (DevExpress.Web.GridViewDataColumn)GrdAttachments.Columns[1], "BtnRemove");
                    if (imgt != null)
                    {
                        switch (strUploadStatus)
                        {
                            case "1":
                                imgt.ImageUrl = "~/images/done.png";
                                imgt.OnClientClick = "";
                                imgt.ToolTip = Resources.Resource.Done;
                                break;
                            case "2":
                                imgt.ImageUrl = "~/images/error.png";
                                imgt.OnClientClick = "";
                                imgt.ToolTip = Resources.Resource.Error;
                                break;
                        }
                    }
                }
            }
        }
        #endregion



    }
}
