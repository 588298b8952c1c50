/*
 * Supplies DevExpress grid cell templates and data helpers for a page. The ITemplate classes are
 * called by the grid whenever it builds a cell; each turns the cell's text into an image from
 * images/Flags or images/Folder, a header check box, or a read-only label. clsNewCabinet loads
 * lookup tables for icons, profiles and security, and checks whether a top-level folder name is
 * already in use. ClsPaste pastes a list of IDs into a destination folder by calling the
 * CUTCOPYPASTE stored procedure for each ID that has no clash. It records clashes and failures in
 * tables kept in session state, and returns true only when both tables are empty.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using DevExpress.Web;

namespace EvlaVia
{
    /// <summary>
    /// Treats the cell text as a file name under images/Flags and adds a left-aligned image for it,
    /// so text "a.png" gives "images/Flags/a.png". The container is cast with as, so any container
    /// other than GridViewDataItemTemplateContainer gives null, and reading Text then throws.
    /// </summary>
    internal class FlagTemplate : ITemplate
    {

        public void InstantiateIn(Control container)
        {
            using (var _image = new System.Web.UI.WebControls.Image())
            {
                using (var _container = (container as GridViewDataItemTemplateContainer))
                { 
                    _image.ImageUrl = string.Format("images/Flags/{0}", _container.Text);
                    _image.ImageAlign = System.Web.UI.WebControls.ImageAlign.Left;
                    container.Controls.Add(_image);
                }
            }
        }
    }

    /// <summary>
    /// Works the same way as FolderTemplate: the cell text is used as a file name under
    /// images/Folder.
    /// </summary>
    internal class rptIconImage : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            using (var _image = new System.Web.UI.WebControls.Image())
            {
                using (var _container = (container as GridViewDataItemTemplateContainer))
                {
                    _image.ImageUrl = string.Format("images/Folder/{0}", _container.Text);
                    _image.ImageAlign = System.Web.UI.WebControls.ImageAlign.Left;
                    container.Controls.Add(_image);
                }
            }
        }
    }

    /// <summary>
    /// Header template that places a select-all check box in the grid header; it has no server
    /// postback and works through client script only.
    /// </summary>
    public class addCheckBox : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            using (ASPxCheckBox check = new ASPxCheckBox())
            {
                using (var _container = (container as GridViewHeaderTemplateContainer))
                {
                    // With ClientIDMode.Static the rendered element id stays "chkAll". Client
                    // script reaches the control through the instance name "_chkAll", and a change
                    // runs the client function chkAll_CheckedChanged.
                    check.ID = "chkAll";
                    check.ClientInstanceName = "_chkAll";
                    check.AutoPostBack = false;
                    check.EnableViewState = false;
                    check.ClientIDMode = System.Web.UI.ClientIDMode.Static;
                    check.CheckState = CheckState.Unchecked;
                    check.CssClass = "abc";

                    check.ClientSideEvents.CheckedChanged = "chkAll_CheckedChanged";
                    container.Controls.Add(check);
                }
            }
        }

        /// <summary>
        /// Finds the grid "GrdMain" on the page, takes the "chkAll" header control from its
        /// "CHKBOX" column, and copies the state saved in the hidden field "hdnChkAll". The field
        /// must hold text that Convert.ToBoolean accepts, such as "True" or "false"; any other
        /// non-empty value throws FormatException.
        /// </summary>
        void chkAll_DataBound(object sender, EventArgs e)
        {
            using (System.Web.UI.Page _page = ((System.Web.UI.Control)sender).Page)
            {
                using (ASPxGridView _gridView1 = _page.FindControl("GrdMain") as ASPxGridView)
                {
                    using (ASPxCheckBox _ckALL = (ASPxCheckBox)_gridView1.FindHeaderTemplateControl(_gridView1.Columns["CHKBOX"], "chkAll"))
                    {
                        var _hold = _page.FindControl("hdnChkAll") as System.Web.UI.WebControls.HiddenField;
                        // An empty hidden field leaves the check box in the unchecked state it was
                        // created with.
                        if (_hold.Value != "")
                            _ckALL.Checked = Convert.ToBoolean(_hold.Value.ToString());
                    }
                }
            }
        }
    }

    /// <summary>
    /// Uses the cell text as a file name under images/Folder; text "x.png" gives
    /// "images/Folder/x.png".
    /// </summary>
    internal class FolderTemplate : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            using (var _image = new System.Web.UI.WebControls.Image())
            {
                using (var _container = (container as GridViewDataItemTemplateContainer))
                {
                    _image.ImageUrl = string.Format("images/Folder/{0}", _container.Text);
                    _image.ImageAlign = System.Web.UI.WebControls.ImageAlign.Left;
                    container.Controls.Add(_image);
                }
            }
        }
    }
    /// <summary>
    /// Chooses a folder icon from four values packed into the cell text and separated by "♠": a
    /// flag number, an index status, a link boolean and a workspace id.
    /// </summary>
    internal class XIconTemplate : ITemplate
    {
       
        public void InstantiateIn(Control container)
        {
            using (var _image = new System.Web.UI.WebControls.Image()) 
            {
                using (var _container = (container as GridViewDataItemTemplateContainer))
                {

                    // Example: "1♠0♠False♠" splits into ["1","0","False",""]. That gives flag 1,
                    // status 0, no link and an empty workspace, so the non-link branch picks
                    // greenchkout.png.
                    var arrString = _container.Text.Split(new string[] { "♠" }, StringSplitOptions.None);
                    // Any other field count returns before an image is added, so the cell stays
                    // empty. Non-numeric first or second fields, or a third field that isn't a
                    // boolean, throw from Convert.
                    if (arrString.Length != 4) { return; }
                    var intFlag = Convert.ToInt16(arrString[0]);
                    var intIndexStatus = Convert.ToInt16(arrString[1]);
                    Boolean isLink = Convert.ToBoolean(arrString[2]);
                    var strWorkspaceId = arrString[3];
                    
                    // Status 2 overrides both the flag and the link value; only an empty or
                    // non-empty workspace id decides between the two images.
                    if(intIndexStatus ==2)
                    {
                        if (strWorkspaceId == "")
                        {
                            _image.ImageUrl = string.Format("images/Folder/{0}", "rtnDigi.png");
                        }
                        else
                        {
                            _image.ImageUrl = string.Format("images/Folder/{0}", "rtnDigiwf.png");
                        }
                        
                    }
                    else if (isLink)
                    {
                        // The link and non-link branches differ in one case only: flag 0 with an
                        // empty workspace gives link.png here and -1.png in the non-link branch.
                        // Every other combination picks the same image in both.
                        if (strWorkspaceId == "")
                        {
                            // Order matters. Flag 1 or 2 together with status 1 is checked first
                            // and gives rtnphy.png; only after that do plain flag 1 and flag 2
                            // pick the check-out images. A flag outside 0–2 sets no URL.
                            if (intFlag == 0)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "link.png");
                            }
                            else if (intFlag == 1 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }

                            else if (intFlag == 2 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 1)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "greenchkout.png");
                            }
                            else if (intFlag == 2)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "redchkout.png");
                            }
                        }
                        else
                        {
                            // A non-empty workspace id selects the "wf" image variants in place of
                            // the plain ones.
                            if (intFlag == 0)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wf.png");
                            }
                            else if (intFlag == 1 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 2 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 1)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wfgreenchkout.png");
                            }
                            else if (intFlag == 2)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wfredchkout.png");
                            }


                        }

                    }
                    else
                    {
                        // Same checks as the link branch, except that flag 0 with an empty
                        // workspace gives -1.png.
                        if (strWorkspaceId == "")
                        {
                            if (intFlag == 0)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "-1.png");
                            }
                            else if (intFlag == 1 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 2 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 1)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "greenchkout.png");
                            }
                            else if (intFlag == 2)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "redchkout.png");
                            }
                        }
                        else
                        {
                            if (intFlag == 0)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wf.png");
                            }
                            else if (intFlag == 1 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 2 && intIndexStatus == 1)//Return Physical
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "rtnphy.png");
                            }
                            else if (intFlag == 1)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wfgreenchkout.png");
                            }
                            else if (intFlag == 2)
                            {
                                _image.ImageUrl = string.Format("images/Folder/{0}", "wfredchkout.png");
                            }
                        }
                    }
                    // Reached for every four-field input, so an image is added even when no branch
                    // set ImageUrl, for example flag 5 with status 0.
                    _image.ImageAlign = System.Web.UI.WebControls.ImageAlign.Left;
                    container.Controls.Add(_image);
                }
            }
        }
    }

    /// <summary>
    /// Edit-form template that shows the cell value in a label with the fixed ID "lbl", so the
    /// value appears but cannot be edited.
    /// </summary>
    internal class ReadOnlyTemplate : ITemplate
    {
        public void InstantiateIn(Control _container)
        {
            using (GridViewEditItemTemplateContainer _item = _container as GridViewEditItemTemplateContainer)
            {
                using (DevExpress.Web.ASPxLabel _lblText = new DevExpress.Web.ASPxLabel())
                {
                    _lblText.ID = "lbl";
                    _item.Controls.Add(_lblText);
                    // A grid cell with no value can report its text as "&nbsp;". It is cleared
                    // here so the label doesn't show the entity as text.
                    if (_item.Text != "&nbsp;")
                        _lblText.Text = _item.Text;
                    else
                        _lblText.Text = "";
                }
            }
        }
    }

    public class clsNewCabinet : IDisposable
    {

        // To detect redundant calls  
        private bool disposedValue = false;

        /// <summary>
        /// The first call with disposing true forces a garbage collection and waits for pending
        /// finalizers. Later calls do nothing besides setting disposedValue again, and a call with
        /// disposing false only sets the flag.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposedValue == false)
            {
                if (disposing)
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            this.disposedValue = true;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }


        /// <summary>
        /// The key selects the source. "ICON" queries ICONMASTER rows with ICONTYPE 'D' over the
        /// connection opened here, while the other keys get their tables from ClsProfile or
        /// ClsSecurity. An unknown key returns an empty, unnamed table. Errors go to
        /// Common.Error_Display and the method returns null; the connection is closed and disposed
        /// in every case.
        /// </summary>
        public DataTable newCabinet(string value)
        {

            DBOperation.clsSQLDBOperation objAL = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataTable dt = new DataTable();
            try
            {
                objAL.OpenConnection();
                switch (value)
                {
                    case "ICON":
                        dt = objAL.cmdDataTable("SELECT * FROM ICONMASTER WHERE ICONTYPE='D'");
                        // Each returned table is named after its key, for example "ICON" or
                        // "SECURITY".
                        dt.TableName = "ICON";
                        break;
                    case "PROFILE":
                        using (ClsProfile objPf = new ClsProfile())
                        {
                            dt = objPf.Fill_Profile(true);
                            dt.TableName = "PROFILE";
                        }
                        break;
                    case "PROFILETEMPLATE":
                        using (ClsProfile objPft = new ClsProfile())
                        {
                            dt = objPft.Fill_ProfileTemplate();
                            dt.TableName = "PROFILETEMPLATE";
                        }
                        break;
                    case "SECURITY":
                        using (ClsSecurity objSec = new ClsSecurity())
                        {
                            dt = objSec.Fill_Security();
                            dt.TableName = "SECURITY";
                        }
                        break;
                    case "SECURITYTEMPLATE":
                        using (ClsSecurity objSect = new ClsSecurity())
                        {
                            dt = objSect.Fill_SecurityTemplate();
                            dt.TableName = "SECURITYTEMPLATE";
                        }
                        break;
                }
                return dt;
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                objAL.closeConnection();
                objAL.Dispose();
            }
        }
        /// <summary>
        /// Loads one profile template by id. The name "PROFILETEMPLATE" is set on the first table,
        /// but that table is then replaced by the result of Fill_ProfileTemplate, so the returned
        /// table carries whatever name that call gives it. On error the method returns whichever
        /// table dt refers to at that moment.
        /// </summary>
        public DataTable fillProfileTemplate(string strTemplateId)
        {
            DataTable dt = new DataTable();
            try
            {
                dt.TableName = "PROFILETEMPLATE";
                using (ClsProfile objPf = new ClsProfile())
                {
                    dt = objPf.Fill_ProfileTemplate(strTemplateId, true);
                }
                return dt;
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
                return dt; ;
            }
            finally
            {
                dt.Dispose();
            }
        }
        /// <summary>
        /// Loads one security template by id. The name is set after the fill, so the returned table
        /// is named "SECURITYTEMPLATE".
        /// </summary>
        public DataTable fillSecurityTemplate(string strTemplateId)
        {
            DataTable dt = new DataTable();
            try
            {
                using (ClsSecurity objPf = new ClsSecurity())
                {
                    dt = objPf.Fill_SecurityTemplate(strTemplateId);
                }
                dt.TableName = "SECURITYTEMPLATE";

                return dt;
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
                return dt; ;
            }
            finally
            {
                dt.Dispose();
            }
        }

        /// <summary>
        /// Returns true when no top-level folder (one whose FOLDERHEADER is NULL) already has this
        /// name, compared in upper case. The code treats a scalar result of "-1" as no match.
        /// Quotes are doubled before being placed in the SQL literal, so A'B becomes 'A''B'. Any
        /// error also returns false, the same result as an existing name.
        /// </summary>
        public bool validation_commit(string cabName)
        {
            DBOperation.clsSQLDBOperation objAL = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {
                objAL.OpenConnection();
                if (objAL.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = '" + cabName.ToUpper().Replace("'", "''") + "' AND FOLDERHEADER  IS NULL", false).ToString() != "-1")
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                objAL.Dispose();
            }
        }
    }

    /// <summary>
    /// For paste function in grid.
    /// </summary>
    /// 
    public class ClsPaste
    {
        /// <summary>
        /// Reassigned at the start of every PasteFileFolder call and closed and disposed in that
        /// call's finally block; it holds nothing useful between calls.
        /// </summary>
        DBOperation.clsSQLDBOperation DB;

        /// <summary>
        /// Processes each ID on its own. An ID with no duplicate in the destination, or any ID when
        /// the destination is the source parent, goes to CUTCOPYPASTE. Other IDs are listed as
        /// duplicates, and exceptions become rows in dtFailedResult. Returns false when any
        /// duplicate or failure exists.
        /// </summary>
        public bool PasteFileFolder(string[] Ids, string destFolder, string Operation, ref DataTable dtFailedResult, string strSrcParentID)
        {
             DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
            DB.OpenConnection();
            // Whatever table the caller passed in is replaced by a new empty one with the failure
            // columns.
            dtFailedResult = AssignTable();

            DataTable dtDupFileFolder = DuplicateFileFolderTable();

            foreach (string id in Ids)
            {
                try
                {

                    ArrayList param = new ArrayList();
                    ArrayList value = new ArrayList();

                    //Check Duplicate
                    string DupFFID = Convert.ToString(DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYID('" + (id ?? "").Replace("'", "''") + "','" + (destFolder ?? "").Replace("'", "''") + "')", false));

                    // ISDUPLICATEBYID returning "-1" means no clash. Pasting back into the source
                    // parent always goes ahead, even when a clash exists.
                    if (DupFFID == "-1" || destFolder == strSrcParentID)
                    {
                        param.Add("FFID");
                        param.Add("OPERATION");
                        param.Add("DESTID");
                        param.Add("UID");

                        param.Add("DUPLICATE");
                        param.Add("USERDECISION");
                        param.Add("VERSIONNOTE");
                        param.Add("DUPLICATEFID");

                        value.Add(id);
                        value.Add(Operation);
                        value.Add(destFolder);
                        value.Add(clsAppSetting.ApplicationSetting.UserID);

                        // Pasting into the source parent sends DUPLICATE 1 and USERDECISION 3; any
                        // other destination sends 0 and 0.
                        if (destFolder == strSrcParentID)
                        {
                            value.Add(1);
                            value.Add(3);
                        }
                        else
                        {
                            value.Add(0);
                            value.Add(0);
                        }

                        value.Add("");
                        // DUPLICATEFID receives the scalar result, which is "-1" whenever no clash
                        // was found.
                        value.Add(DupFFID);

                        // Parameter names and values are matched by position, so the two lists
                        // must keep the same order.
                        DB.storeProcedureNonQuery("CUTCOPYPASTE", param, value);

                    }
                    else
                    {

                        //Have Duplicate
                        DataRow _drDupFileFolder = dtDupFileFolder.NewRow();
                        // IDs with a clash are not pasted here. The source id and the clashing id
                        // are stored so the duplicate handling can be done later.
                        _drDupFileFolder["SID"] = id;
                        _drDupFileFolder["DID"] = DupFFID;
                        dtDupFileFolder.Rows.Add(_drDupFileFolder);

                    }

                }
                catch (Exception ex)
                {
                    // The catch sits inside the loop, so a failure on one ID is recorded and the
                    // remaining IDs are still processed.
                    Common.Error_Display(ex);
                    DataRow _drFailedResult;
                    // A message containing backticks carries several "description#id" entries,
                    // each followed by a backtick. For "E1#12`E2#15`" the split gives
                    // ["E1#12","E2#15",""], and the loop, which stops one short of the end, adds
                    // rows for ids 12 and 15.
                    if (ex.Message.Contains('`'))
                    {
                        string[] _arrExMsg = ex.Message.Split('`');
                        for (int _intIndex = 0; _intIndex < _arrExMsg.Length - 1; _intIndex++)
                        {
                            _drFailedResult = dtFailedResult.NewRow();
                            _drFailedResult["ID"] = _arrExMsg[_intIndex].Split('#')[1];
                            // The result of GetPath is split on '>', and the second piece is used
                            // as the path; the name is taken from the end of that path.
                            string[] _arrPath = Common.GetPath((_drFailedResult["ID"].ToString()), "N").Split('>');
                            _drFailedResult["NAME"] = System.IO.Path.GetFileName(_arrPath[1]);
                            _drFailedResult["PATH"] = _arrPath[1];
                            _drFailedResult["DISCRIPTION"] = _arrExMsg[_intIndex].Split('#')[0];

                            dtFailedResult.Rows.Add(_drFailedResult);
                        }
                    }
                    else
                    {
                        _drFailedResult = dtFailedResult.NewRow();
                        _drFailedResult["ID"] = id;
                        string[] _arrPath = Common.GetPath((id), "N").Split('>');
                        _drFailedResult["NAME"] = System.IO.Path.GetFileName(_arrPath[1]);
                        _drFailedResult["PATH"] = _arrPath[1];
                        _drFailedResult["DISCRIPTION"] = ex.Message;
                        dtFailedResult.Rows.Add(_drFailedResult);
                    }
                }
            }

            // The failure table is stored in session on every call, even when it is empty.
            HttpContext.Current.Session["DTFAILEDRESULT"] = dtFailedResult;

            // Duplicates are checked first. When there are none, the session duplicate entry is
            // cleared so that an earlier paste's list is not reused.
            if (dtDupFileFolder.Rows.Count > 0)
            {
                HttpContext.Current.Session["DTDUPFILEFOLDER"] = dtDupFileFolder;
                return false;
            }
            else
            {
                HttpContext.Current.Session["DTDUPFILEFOLDER"] = null;
                if (dtFailedResult.Rows.Count > 0)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();
            }

        }

        /// <summary>
        /// Builds the duplicate list with string columns SID (the source id) and DID (the id that
        /// already exists in the destination).
        /// </summary>
        private DataTable DuplicateFileFolderTable()
        {
            var dt = new System.Data.DataTable();
            try
            {
                dt.Columns.Add("SID", System.Type.GetType("System.String"));
                dt.Columns.Add("DID", System.Type.GetType("System.String"));
                return dt;
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
            }
        }

        /// <summary>
        /// Builds the failure table with string columns ID, NAME, DISCRIPTION and PATH. These names
        /// must match the names PasteFileFolder writes to.
        /// </summary>
        private DataTable AssignTable()
        {
            var dt = new System.Data.DataTable();
            try
            {
                DataColumn[] _colsResult = new DataColumn[4];
                _colsResult[0] = new DataColumn("ID", System.Type.GetType("System.String"));
                _colsResult[1] = new DataColumn("NAME", System.Type.GetType("System.String"));
                _colsResult[2] = new DataColumn("DISCRIPTION", System.Type.GetType("System.String"));
                _colsResult[3] = new DataColumn("PATH", System.Type.GetType("System.String"));
                dt.Columns.AddRange(_colsResult);
                return dt;
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
            }
        }
    }

}
