/*
 * Lists workflow instances, their step history and their documents, plus the users and groups work
 * can be delegated to, for callers with a valid cached token. Each public method validates the
 * token first, fills the shared arrParam and arrValue fields as name and value lists paired by
 * index, opens the shared DB field and runs a stored procedure. It then maps the rows into result
 * objects with code 0, or code 1 with a message. The two per-instance methods check membership
 * through IsWFInstanceOfUser, which queries over the connection the caller has already opened, so
 * the open must come first. Every method's finally block sets the response format from the Format
 * query parameter.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.ServiceModel;
using System.ServiceModel.Web;
using DBOperation;
using System.Web;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete,IFillWorkFlow,IProfile_extended,IProfile_mappings
    {
        #region "Methods"
        /// <summary>
        /// Passes Mode to WF_FILLWORKFLOW as INTID; a Mode that is not a 16-bit integer, such as
        /// abc or 70000, makes Convert.ToInt16 throw and the catch returns code 1 with the
        /// exception text.
        /// </summary>
        public API_WFInstancemaster WorkFlowList(string TokenID, string Mode)
        {
            API_WFInstancemaster objWFList = new API_WFInstancemaster();
            DataSet _dsWFList = new DataSet();
            try
            {
                //Token Validate
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }

                //mode validation//
                if (string.IsNullOrEmpty(Mode))
                {
                    // A null or empty Mode is rejected before the user ID is looked up; a string
                    // of spaces still reaches the conversion below and fails there.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No mode passed");
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }
                #region UserId
                string userId = GetUserID(TokenID);
                #endregion

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                // Names and values are matched by position, so each name must be added in the same
                // order as its value.
                arrParam.Add("INTID");
                arrValue.Add(Convert.ToInt16(Mode));
                arrParam.Add("USERID");
                arrValue.Add(userId);

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
               
                _dsWFList = DB.storeProcedureDataset("WF_FILLWORKFLOW", arrParam, arrValue,null, null, null, null);
                // An empty first table is reported as code 1 with the blank-data message rather
                // than as an empty success list.
                if (_dsWFList.Tables[0].Rows.Count > 0)
                {
                    List<WorkflowList> objList = new List<WorkflowList>();

                    for (int i = 0; i < _dsWFList.Tables[0].Rows.Count; i++)
                    {
                        WorkflowList objWL = new WorkflowList();
                        DataRow row = _dsWFList.Tables[0].Rows[i];

                        objWL.InstanceID = row["INSTANCEID"].ToString();
                        objWL.ParticipatedBy = row["PARTICIPATEDBY"].ToString();
                        objWL.Participents = row["PARTICIPANTS"].ToString();
                        objWL.WFID = row["WFID"].ToString();
                        // WFDesc is always sent empty; no column is read for it.
                        objWL.WFDesc = "";
                        objWL.WFName = row["WFNAME"].ToString();
                        objWL.StepID = row["STEPID"].ToString();
                        objWL.ProcessID = row["PROCESSID"].ToString();
                        objWL.StepName = row["STEPNAME"].ToString();
                        objWL.AssignDate = row["ASSIGNEDDATE"].ToString();
                        objWL.DocsID = row["DOCIDS"].ToString();
                        objWL.FileName = row["FILENAME"].ToString();
                        objWL.DueDate = row["DUEDATE"].ToString();
                        objWL.Priority = row["PRIORITY"].ToString();

                        objList.Add(objWL);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                    objWFList.Detail = objList;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                }
                // Detail is set only on the success path; the blank-data path returns Result
                // alone.
                return objWFList;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objWFList.Result = getAllResponse(arrResponse);
                return objWFList;
            }
            finally { ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"]; WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); }
        }

        /// <summary>
        /// InstanceID must parse as an int; otherwise Convert.ToInt32 throws while the parameters
        /// are built, and the caller gets the exception response before any access check.
        /// </summary>
        public API_WFInstanceDetail GetWFDetailsbyInstanceID(string TokenID, string InstanceID)
        {
            API_WFInstanceDetail objWFList = new API_WFInstanceDetail();
            DataSet _dsWFList = new DataSet();
            try
            {
                //Token Validate
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }

                #region UserId
                string userId = GetUserID(TokenID);
                #endregion

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("INTID");
                // INTID is fixed at 3 and PROCESSID is DBNull, so only the instance ID varies
                // between calls.
                arrValue.Add(3);
                arrParam.Add("PROCESSID");
                arrValue.Add(DBNull.Value);
                arrParam.Add("INSTANCEID");
                arrValue.Add(Convert.ToInt32(InstanceID));

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // The check runs after DB is opened because IsWFInstanceOfUser queries through it,
                // and it builds its own lists, so arrParam and arrValue still hold this method's
                // parameters for the call below.
                if (!IsWFInstanceOfUser(userId, Convert.ToInt32(InstanceID)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }

                _dsWFList = DB.storeProcedureDataset("WF_GETWORKINSTANCEDETAILS", arrParam, arrValue, null, null, null, null);
                if (_dsWFList.Tables[0].Rows.Count > 0)
                {
                    List<WorkflowDetail> objList = new List<WorkflowDetail>();

                    for (int i = 0; i < _dsWFList.Tables[0].Rows.Count; i++)
                    {
                        WorkflowDetail objWL = new WorkflowDetail();
                        DataRow row = _dsWFList.Tables[0].Rows[i];

                        // InstanceID on each row is the request string, not a column, so every row
                        // carries the same value.
                        objWL.InstanceID = InstanceID;
                        objWL.StepID = row["STEPID"].ToString();
                        objWL.StepInstructions = row["STEPINSTRUCTIONS"].ToString();
                        objWL.StepName = row["STEPNAME"].ToString();
                        objWL.DueDate = row["DUEDATE"].ToString();
                        objWL.AssignDate = row["ASSIGNEDDATE"].ToString();
                        objWL.ActionBy = row["ACTIONBY"].ToString();
                        objWL.ActionDate = row["ACTIONDATE"].ToString();
                        objWL.ActionName = row["ACTIONNAME"].ToString();
                        objWL.DelegatedBy = row["DELEGATEDTO"].ToString();
                        objWL.Delegation = row["DELEGATION"].ToString();
                        objWL.Participants = row["PARTICIPANTS"].ToString();
                        objWL.Comments = row["COMMENTS"].ToString();

                        objList.Add(objWL);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                    objWFList.Detail = objList;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                }
                return objWFList;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objWFList.Result = getAllResponse(arrResponse);
                return objWFList;
            }
            finally { ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"]; WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); }
        }

        /// <summary>
        /// Uses the token only to gate access; the caller's identity does not affect the list
        /// returned.
        /// </summary>
        public API_DelegateUser GetDelegateUser(string TokenID)
        {
            API_DelegateUser objDelegateUser = new API_DelegateUser();
            try
            {
                //Token Validate
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objDelegateUser.Result = getAllResponse(arrResponse);
                    return objDelegateUser;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                DataSet dsDelegateUser = new DataSet();
                // Users with DELFLAG 1, ACTIVE 1 and READONLYUSER 0 get ORDERKEY 1 and every group
                // gets ORDERKEY 2, so users sort before groups and each set by name: users Bea and
                // Al with group Admins come back as Al, Bea, Admins. UNION also drops duplicate
                // rows.
                dsDelegateUser = DB.cmdDataset("SELECT USERID AS ATTACHMENTID,FULLNAME  AS ATTACHMENTNAME,1 ORDERKEY,'PATH' AS ICON FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' UNION SELECT GROUPID,GROUPNAME,2 ORDERKEY,'PATH' AS ICON FROM GROUPMASTER ORDER BY ORDERKEY ASC,ATTACHMENTNAME ASC");
                if (dsDelegateUser.Tables[0].Rows.Count > 0)
                {
                    List<DelegateUser> objList = new List<DelegateUser>();

                    for (int i = 0; i < dsDelegateUser.Tables[0].Rows.Count; i++)
                    {
                        DelegateUser objWL = new DelegateUser();
                        DataRow row = dsDelegateUser.Tables[0].Rows[i];

                        // Only the ID and name columns are mapped; ORDERKEY and ICON are not
                        // copied.
                        objWL.UserId = row["ATTACHMENTID"].ToString();
                        objWL.UserName = row["ATTACHMENTNAME"].ToString();

                        objList.Add(objWL);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objDelegateUser.Result = getAllResponse(arrResponse);
                    objDelegateUser.Detail = objList;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objDelegateUser.Result = getAllResponse(arrResponse);
                }
                return objDelegateUser;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objDelegateUser.Result = getAllResponse(arrResponse);
                return objDelegateUser;
            }
            finally { ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"]; WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); }
        }

        /// <summary>
        /// Builds one summary object for an instance: documents, references and per-step
        /// attachments from API_WF_GETWFDOCSLIST, plus header fields read from the JalraVex
        /// workflow objects.
        /// </summary>
        public API_WFDOCLIST GetWFDocListByInstanceID(string TokenID, string InstanceID)
        {
            API_WFDOCLIST objWFList = new API_WFDOCLIST();
            DataSet _dsWFList = new DataSet();
            try
            {
                //Token Validate
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("INSTANCEID");
                arrValue.Add(Convert.ToInt32(InstanceID));

                // The JalraVex connection string is assigned before the WFInstance and Workflow
                // objects are created from IDs.
                JalraVex.mainmodule.ConnectionString = connStr;
                JalraVex.MelranexWorkflow.WFInstance obWFInstance = new JalraVex.MelranexWorkflow.WFInstance(Convert.ToInt32(InstanceID));
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The user ID is resolved inline; a failed membership check returns code 1 with
                // the security message before the procedure runs.
                if (!IsWFInstanceOfUser(GetUserID(TokenID), Convert.ToInt32(InstanceID)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objWFList.Result = getAllResponse(arrResponse);
                    return objWFList;
                }
                // The result must contain at least three tables; indexing Tables[1] or Tables[2]
                // on a shorter result throws and ends in the exception response.
                _dsWFList = DB.storeProcedureDataset("API_WF_GETWFDOCSLIST", arrParam, arrValue, null, null, null, null);
                List<WfDocsList> objList = new List<WfDocsList>();
                WfDocsList objDocList = new WfDocsList();
                // An empty table leaves the matching list property of objDocList unassigned rather
                // than set to an empty list.
                if (_dsWFList.Tables[0].Rows.Count > 0)
                {
                    List<WfDocsFile> objListFile = new List<WfDocsFile>();

                    for (int i = 0; i < _dsWFList.Tables[0].Rows.Count; i++)
                    {
                        WfDocsFile objWL = new WfDocsFile();
                        DataRow row = _dsWFList.Tables[0].Rows[i];

                        objWL.FID = row["ID"].ToString();
                        objWL.FileName = row["NAME"].ToString();
                        objWL.InstanceID = Convert.ToString(InstanceID);
                        objListFile.Add(objWL);
                    }
                    objDocList.WFDocuments = objListFile;
                }

                if (_dsWFList.Tables[1].Rows.Count > 0)
                {
                    List<WfDocsFile> objListWFRefrence = new List<WfDocsFile>();

                    for (int i = 0; i < _dsWFList.Tables[1].Rows.Count; i++)
                    {
                        WfDocsFile objWL = new WfDocsFile();
                        DataRow row = _dsWFList.Tables[1].Rows[i];

                        objWL.FID = row["ID"].ToString();
                        objWL.FileName = row["NAME"].ToString();
                        objWL.InstanceID = Convert.ToString(InstanceID);
                        objListWFRefrence.Add(objWL);
                    }
                    objDocList.WfRefrence = objListWFRefrence;
                }
               
                // Table 2 holds one row per attachment action: its step, actor, date, transition
                // and comments, next to the document ID and name.
                if (_dsWFList.Tables[2].Rows.Count > 0)
                {
                    List<WfDocsListall> objListWFAttach = new List<WfDocsListall>();

                    for (int i = 0; i < _dsWFList.Tables[2].Rows.Count; i++)
                    {
                        WfDocsListall objWL = new WfDocsListall();
                        DataRow row = _dsWFList.Tables[2].Rows[i];
                        objWL.InstanceID = Convert.ToString(InstanceID);
                        objWL.StepName = row["STEPNAME"].ToString();
                        objWL.ActionBy = row["ACTIONBY"].ToString();
                        objWL.ActionDate = row["ACTIONDATE"].ToString();
                        objWL.AttachDocsName = row["NAME"].ToString();
                        objWL.AttachDocsID = row["ID"].ToString();
                        objWL.TransitionName = row["TRANSITIONNAME"].ToString();
                        objWL.Comments = row["COMMENTS"].ToString();
                        objListWFAttach.Add(objWL);
                    }
                    objDocList.WfAttach = objListWFAttach;
                }
                JalraVex.MelranexWorkflow.WFinstanceDetails objWFInstanceDetails = obWFInstance.InstanceDetails.Find(m => m.ProcessID == obWFInstance.ProcessID);
                // WFDesc is the only field taken from the Workflow built from the instance's WFID;
                // the other header fields come from the WFInstance itself.
                JalraVex.MelranexWorkflow.Workflow objWFnew = new JalraVex.MelranexWorkflow.Workflow(obWFInstance.WFID);
                objDocList.InitiatedDate = obWFInstance.InitiateDate.ToString();
                objDocList.WFname = obWFInstance.WFname_Log;
                objDocList.Initiated = obWFInstance.InitiatedBy_Log;
                objDocList.Comments = obWFInstance.InstanceComments;
                objDocList.WFDescp = objWFnew.WFDesc;
                // Detail is always a one-element list, and unlike the other methods this one
                // reports success even when all three tables are empty.
                objList.Add(objDocList);
                
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objWFList.Result = getAllResponse(arrResponse);
                objWFList.Detail = objList;
                return objWFList;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objWFList.Result = getAllResponse(arrResponse);
                return objWFList;
            }
            finally { ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"]; WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); }
        }

        /// <summary>
        /// True when the user is an administrator or finds the instance in one of his workflow lists (WorkFlowList's
        /// modes: assigned to him, participated in, managed or watched), as the web client's InstanceFound asks.
        /// Reads through the open connection DB.
        /// </summary>
        private bool IsWFInstanceOfUser(string UserID, int InstanceID)
        {
            // Administrators pass without any query.
            if (EvlaVia.Common.IsAdmin(UserID))
                return true;
            // Modes 0, 1 and 2 are tried in turn and the loop stops at the first hit, so a user
            // found in mode 0 costs one procedure call and a non-member costs three.
            for (short Mode = 0; Mode <= 2; Mode++)
            {
                // Local lists are used instead of the shared arrParam and arrValue fields, which
                // the caller may already have filled for its own call; Mode is a short, like the
                // Int16 that WorkFlowList sends.
                ArrayList param = new ArrayList { "INTID", "USERID" };
                ArrayList value = new ArrayList { Mode, UserID };
                // DataTable.Select filters the first table in memory with an expression such as
                // INSTANCEID=42; any matching row means the instance appears in that mode's list.
                if (DB.storeProcedureDataset("WF_FILLWORKFLOW", param, value, null, null, null, null).Tables[0].Select("INSTANCEID=" + InstanceID).Length > 0)
                    return true;
            }
            // Reached only when the user is not an administrator and the instance is missing from
            // all three lists.
            return false;
        }
        #endregion
    }
}
