/*
 * Serves two workflow web operations on the partial service class. One builds, for a workflow
 * instance, the record of how it reached its current step, plus each outgoing transition with its
 * next participants, due date and mandatory indexes, and flags for ownership, cancel, manager and
 * delegate actions. The other takes or releases the instance lock. Both check the token cache,
 * resolve the user from the token, and use the shared DB, arrParam, arrValue and arrResponse
 * fields. Each wraps its outcome through getAllResponse with code "0" for success or "1" for
 * failure, and a finally block sets the response format from the Format query parameter on every
 * return path.
 */
using System;
using System.Data;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.ServiceModel.Activation;
using System.Collections.Generic;
using System.Collections;
using System.Data.SqlClient;
using System.Security.Cryptography;
using System.IO.Compression;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using DBOperation;
using JalraVex;
using System.DirectoryServices;
using System.Web.Script.Serialization;
using System.Linq;
using System.Data.OleDb;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;
using TwoFactorAuthNet;
using obveFen;
using System.Web.Script.Services;
using System.Web;
using RESTMelranex;
using System.Drawing.Imaging;
using MsgReader.Outlook;
using PDFSignDll;
using Svg;
using Svg.Pathing;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Returns workflow steps and transition details for a given instance.
        /// </summary>
        /// <param name="TokenID">Authentication token.</param>
        /// <param name="InstanceID">Workflow instance id.</param>
        /// <returns>Workflow action details including current and allowed transitions.</returns>
        #region "IFillWorkFlow"
        public API_WFActionDetail GetWFActionDetails(string TokenID, string InstanceID)
        {
            // Everything runs inside try/catch/finally, so any exception (bad InstanceID, missing
            // rows, failed queries) becomes a code "1" result carrying the exception message
            // instead of a fault.
            try
            {
                // A token missing from the cache is rejected before any database work starts, so
                // there is no connection to close on this path.
                if (!cacheExist(TokenID))
                {
                    API_WFActionDetail objresult = new API_WFActionDetail();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objresult.Result = getAllResponse(arrResponse);
                    return objresult;
                }

                // The admin flag is computed once here and reused by the three manager checks
                // further down.
                string strUID = GetUserID(TokenID);
                Boolean IsAdmin = EvlaVia.Common.IsAdmin(strUID);
                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("INSTANCEID");
                // Convert.ToInt32 throws FormatException for non-numeric text; the catch block
                // turns that into an error result.
                arrValue.Add(Convert.ToInt32(InstanceID));

                // The static connection string is assigned before any workflow object below is
                // constructed.
                JalraVex.mainmodule.ConnectionString = connStr;
                JalraVex.MelranexWorkflow.WFInstance objWFInstance = new JalraVex.MelranexWorkflow.WFInstance(Convert.ToInt32(InstanceID));
                // The current detail row is the one whose ProcessID equals the instance's
                // ProcessID; Find yields null when none matches, and the PrevProcessID read below
                // then throws into the catch block.
                JalraVex.MelranexWorkflow.WFinstanceDetails objCurInstanceDetails = objWFInstance.InstanceDetails.Find(m => m.ProcessID == objWFInstance.ProcessID);
                // The current step's STEPTRANSITIONS drive both the transition list and the
                // manual-only check for the ownership flag.
                JalraVex.MelranexWorkflow.WFSteps objCurStep = new JalraVex.MelranexWorkflow.WFSteps(objWFInstance.CurrentStep);

                var objActions = new List<apiGetWFActionDetail>();
                var objAction1 = new apiGetWFActionDetail();
                var lstPreviousDetails = new List<WFPreviousDetail>();
                // DB is a class field rather than a local, which is why the catch block can close
                // it.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // Users for whom IsWFInstanceOfUser is false receive the security message with
                // code "1" and no workflow details.
                if (!IsWFInstanceOfUser(strUID, Convert.ToInt32(InstanceID)))
                {
                    API_WFActionDetail objresult = new API_WFActionDetail();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objresult.Result = getAllResponse(arrResponse);
                    return objresult;
                }

                // A PrevProcessID of 0 means there is no earlier process entry, so the history is
                // a single record built from the instance's initiator, initiation date and
                // comments.
                if (objCurInstanceDetails.PrevProcessID == 0)
                {
                    var objPreviousDetail = new WFPreviousDetail();
                    objPreviousDetail.PreviousActionBy = objWFInstance.InitiatedBy_Log;
                    objPreviousDetail.PreviousActionDate = objWFInstance.InitiateDate.ToString();
                    objPreviousDetail.Comments = objWFInstance.Comments;
                    objPreviousDetail.PreviousAction = "";
                    objAction1.PreviousStepName = "";
                    lstPreviousDetails.Add(objPreviousDetail);
                }
                else
                {
                    // The previous detail row is located by matching its ProcessID against the
                    // current row's PrevProcessID.
                    JalraVex.MelranexWorkflow.WFinstanceDetails objPrevInstanceDetails = objWFInstance.InstanceDetails.Find(m => m.ProcessID == objCurInstanceDetails.PrevProcessID);
                    objAction1.PreviousStepName = objCurInstanceDetails.PrevStepName_Log;

                    // The current row's assignment type decides the shape of the history: Manual
                    // yields one entry per user action on the previous step, while the two
                    // automatic types yield one synthesized entry attributed to the
                    // automatic-transition resource text.
                    switch (objCurInstanceDetails.AssignType)
                    {
                        case WFAssignType.Manual:
                            foreach (JalraVex.MelranexWorkflow.WFUserActions objUserAction in objPrevInstanceDetails.UserActions)
                            {
                                var objPreviousDetail = new WFPreviousDetail();
                                // Empty attachment ids and names, and a null action date, fall
                                // back to Convert.ToString(DBNull.Value) instead of the raw value.
                                objPreviousDetail.PreDocsId = string.IsNullOrEmpty(objUserAction.AttachDocsID) == true ? System.Convert.ToString(DBNull.Value) : objUserAction.AttachDocsID;
                                objPreviousDetail.PreDocsName = string.IsNullOrEmpty(objUserAction.AttachDocsName_Log) == true ? System.Convert.ToString(DBNull.Value) : objUserAction.AttachDocsName_Log;
                                objPreviousDetail.PreviousActionDate = (objUserAction.ActionDate == null) ? System.Convert.ToString(DBNull.Value) : objUserAction.ActionDate.ToString();
                                objPreviousDetail.PreviousActionBy = objUserAction.ActionBy_Log;
                                objPreviousDetail.Comments = objUserAction.Comments;
                                objPreviousDetail.PreviousAction = objCurInstanceDetails.TranstionName_Log;
                                lstPreviousDetails.Add(objPreviousDetail);
                            }

                            objAction1.PreviousStep = lstPreviousDetails;
                            break;

                        case WFAssignType.Automatic_Time:
                            // The previous step is loaded only to read its automatic-transition
                            // day count for the WFComment1 text, then disposed at once.
                            JalraVex.MelranexWorkflow.WFSteps objPrevStep = new JalraVex.MelranexWorkflow.WFSteps(objPrevInstanceDetails.StepID);
                            var objPreviousDetail1 = new WFPreviousDetail();
                            objPreviousDetail1.PreviousActionBy = Resources.Resource.WF_AutomaticStepTransition;
                            objPreviousDetail1.PreviousActionDate = objPrevInstanceDetails.AssignedDate.ToString();
                            objPreviousDetail1.Comments = string.Format(Resources.Resource.WFComment1, objPrevStep.AUTOTRANSDAYS);
                            objPreviousDetail1.PreviousAction = objCurInstanceDetails.TranstionName_Log;
                            objPrevStep.Dispose();
                            lstPreviousDetails.Add(objPreviousDetail1);
                            break;

                        case WFAssignType.Automatic_Index:
                            JalraVex.MelranexWorkflow.WFSteps objPrevStep1 = new JalraVex.MelranexWorkflow.WFSteps(objPrevInstanceDetails.StepID);
                            var objPreviousDetail2 = new WFPreviousDetail();
                            objPreviousDetail2.PreviousActionBy = Resources.Resource.WF_AutomaticStepTransition;
                            objPreviousDetail2.PreviousActionDate = objPrevInstanceDetails.AssignedDate.ToString();
                            // WFComment2 is filled with the previous step's index names, condition
                            // and comparison value, in that order.
                            objPreviousDetail2.Comments = string.Format(Resources.Resource.WFComment2, objPrevStep1.AUTOTRANSINDEXES_LOG, objPrevStep1.AUTOTRANSINDEXCONDITION, objPrevStep1.AUTOTRANSINDEXVAL);
                            objPreviousDetail2.PreviousAction = objCurInstanceDetails.TranstionName_Log;
                            objPrevStep1.Dispose();
                            lstPreviousDetails.Add(objPreviousDetail2);
                            break;
                    }
                    // The previous detail is disposed after the switch; an assignment type
                    // matching none of the three cases adds no history entry.
                    objPrevInstanceDetails.Dispose();
                }

                var lstTransitions = new List<WFTransition>();
                bool IsManager = false;
                // IsManager is true for admins, or when the count query finds this instance
                // uncompleted and the user id occurs anywhere within the string returned by
                // WF_GETUSERIDS for its managers; it only affects due-date visibility here.
                if ((IsAdmin || Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + InstanceID + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + strUID + "%'")) > 0))
                    IsManager = true;

                // Transitions are sorted by ORDERNO, so the response lists them in configured
                // order.
                foreach (JalraVex.MelranexWorkflow.WFStepTransitions steptransition in objCurStep.STEPTRANSITIONS.OrderBy(o => o.ORDERNO).ToList())
                {
                    string Nextstep = steptransition.MOVESTOSTEP;
                    // The target step, named by MOVESTOSTEP, supplies the participants and the
                    // edit-participants and edit-due-date flags.
                    JalraVex.MelranexWorkflow.WFSteps objNextStep = new JalraVex.MelranexWorkflow.WFSteps(Nextstep);
                    var lstTransAdd = new WFTransition
                    {
                        REQPASSWORD = Convert.ToString(steptransition.REQPASSWORD),
                        TransitionID = System.Convert.ToString(steptransition.TRANSID),
                        TransitionName = steptransition.ACTIONNAME,
                        PREVENTATTACHDOC = Convert.ToString(steptransition.PREVENTATTACHDOC),
                        ASSIGNTOPREVPARTICIPANT = Convert.ToString(objNextStep.ALLOWEDITPARTICIPANTS),
                        NextUserID = (objNextStep.PARTICIPANTS == null) ? System.Convert.ToString(0) : objNextStep.PARTICIPANTS,
                        REQComments = Convert.ToString(steptransition.REQCOMMENTS)
                    };
                    // Null participants become "0", which the later check treats as having no one
                    // to resolve.
                    string NextUserId = (objNextStep.PARTICIPANTS == null) ? System.Convert.ToString(0) : objNextStep.PARTICIPANTS;
                    string NextUserName = "";
                    string WRGroupName = "";
                    // DocsID keeps at most the first 10 characters of DocIDs: a 25-character value
                    // gives its first 10, while a 6-character value is kept whole.
                    string DocsID = objWFInstance.DocIDs.Length >= 10 ? objWFInstance.DocIDs.Substring(0, 10) : objWFInstance.DocIDs;
                    // A null PARTICIPANTS also differs from "", so that case enters this block
                    // with NextUserId "0" and stops at the "0" check.
                    if (objNextStep.PARTICIPANTS != "")
                    {
                        // When any entry contains "PR", the list is split on commas; "PR"-prefixed
                        // entries are replaced by the user(s) resolved from DocsID, and the rest
                        // are kept as they are. For example, "PR3,GR2" becomes the resolved
                        // user(s) followed by ",GR2".
                        if (NextUserId.Contains("PR"))
                        {
                            foreach (string strUI in NextUserId.Split(',').ToList<string>())
                            {
                                if (strUI.StartsWith("PR"))
                                {
                                    string UserFromIndex = "";
                                    UserFromIndex = EvlaVia.Common.GetUserFromUserIndexProcess(strUI, DocsID);

                                    // An entry that resolves to an empty string is dropped rather
                                    // than leaving an empty slot.
                                    if (UserFromIndex != "")
                                    {
                                        if (!string.IsNullOrEmpty(NextUserName))
                                            NextUserName = NextUserName + "," + UserFromIndex;
                                        else
                                            NextUserName = UserFromIndex;
                                    }
                                }
                                else
                                {
                                    if (!string.IsNullOrEmpty(NextUserName))
                                        NextUserName = NextUserName + "," + strUI;
                                    else
                                        NextUserName = strUI;
                                }
                            }
                        }
                        else
                        {
                            // Without any "PR" entry, the participant string is copied over
                            // unchanged.
                            if (!string.IsNullOrEmpty(NextUserName))
                                NextUserName = NextUserName + "," + NextUserId;
                            else
                                NextUserName = NextUserId;
                        }

                        // When nothing was resolved the value stays "0", so NextUser ends up empty
                        // for that transition.
                        if (NextUserName != "0")
                        {
                            // Duplicate ids are removed while keeping first-seen order, for
                            // example "GR1,WR2,GR1" becomes "GR1,WR2", so each display name below
                            // appears once.
                            NextUserName = String.Join(",", NextUserName.Split(',').Distinct());
                            foreach (string strUI in NextUserName.Split(',').ToList<string>())
                            {
                                // Each id is turned into a display name by its prefix: "WR"
                                // through the process-scoped group lookup, "GR" through
                                // GROUPMASTER, and anything else as a USERMASTER full name. Names
                                // are joined with commas in the same order as the ids.
                                if (strUI.StartsWith("WR"))
                                {
                                    if (!string.IsNullOrEmpty(WRGroupName))
                                        WRGroupName = WRGroupName + "," + EvlaVia.Common.GetWFUserGroupNameProcess(strUI, objWFInstance.ProcessID, "");
                                    else
                                        WRGroupName = EvlaVia.Common.GetWFUserGroupNameProcess(strUI, objWFInstance.ProcessID, "");
                                }
                                else if (strUI.StartsWith("GR"))
                                {
                                    string GroupName = (string)DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + strUI + "'");
                                    if (!string.IsNullOrEmpty(WRGroupName))
                                        WRGroupName = WRGroupName + "," + GroupName;
                                    else
                                        WRGroupName = GroupName;
                                }
                                else
                                {
                                    if (!string.IsNullOrEmpty(WRGroupName))
                                        WRGroupName = WRGroupName + "," + (string)DB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + strUI + "'");
                                    else
                                        WRGroupName = (string)DB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + strUI + "'");
                                }
                            }
                        }
                    }

                    // Due-date visibility is the string "false" when the transition has no target
                    // step, "True" for managers, and otherwise the target step's ALLOWEDITDUEDATE
                    // flag.
                    lstTransAdd.IsDueDateVisible = (string.IsNullOrEmpty(Nextstep) == false) ? ((!IsManager) ? Convert.ToString(objNextStep.ALLOWEDITDUEDATE) : "True") : "false";
                    // The due date comes from the ADDDUEDAYS database function applied to the
                    // current time, using DUEBY and DUETIME of the transition's own STEPID.
                    lstTransAdd.DueDate = Convert.ToDateTime(DB.cmdExecuteScalar("SELECT DBO.ADDDUEDAYS(GETDATE(),DUEBY,DUETIME,'+') FROM WFSTEPS WHERE STEPID='" + steptransition.STEPID + "'")).ToString();

                    DataSet DSProperty = new DataSet();

                    if ((steptransition.MANDATORYINDEX != null) && (!string.IsNullOrEmpty(steptransition.MANDATORYINDEX)))
                    {
                        // MANDATORYINDEX holds parts separated by '♠'; element 1 must exist,
                        // because it is read below as the comma-separated list of required
                        // property ids. For example, "a♠5,7" requires properties 5 and 7.
                        string[] split = steptransition.MANDATORYINDEX.Split('♠');

                        arrParam = new ArrayList();
                        arrValue = new ArrayList();

                        // Flag 4 is sent with the user id, and FFID is added only when the
                        // instance has document ids, so the stored procedure receives two or three
                        // parameters.
                        arrParam.Add("FLAG");
                        arrValue.Add(4);
                        if (!string.IsNullOrEmpty(DocsID))
                        {
                            arrParam.Add("FFID");
                            arrValue.Add(DocsID);
                        }
                        arrParam.Add("UID");
                        arrValue.Add(strUID);

                        List<Property> lstPropObject = new List<Property>();

                        // The procedure result is used as a DataSet; only its second table (index
                        // 1), holding property rows, is read.
                        DSProperty = (DataSet)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DS");

                        // The shared connection is opened again before the remaining scalar
                        // queries for this and later transitions.
                        DB.OpenConnection();
                        if (DSProperty.Tables.Count > 0)
                        {
                            var propertyTypeIDs = split[1].ToString();

                            // Each property row is compared against every required id, so the
                            // output follows row order, and a row is added once for each matching
                            // id in the list.
                            for (int i = 0; i < DSProperty.Tables[1].Rows.Count; i++)
                            {
                                foreach (string strPTI in propertyTypeIDs.Split(',').ToList<string>())
                                {
                                    if (strPTI == DSProperty.Tables[1].Rows[i]["PROPERTYID"].ToString())
                                    {
                                        Property objProperty = new Property();
                                        objProperty.Index = DSProperty.Tables[1].Rows[i]["PROPERTYNAME"].ToString();
                                        objProperty.IndexID = DSProperty.Tables[1].Rows[i]["PROPERTYID"].ToString();
                                        objProperty.IndexDataType = DSProperty.Tables[1].Rows[i]["DATATYPE"].ToString();
                                        objProperty.IndexDefaultValue = DSProperty.Tables[1].Rows[i]["PROPERTYVALUE"].ToString();
                                        lstPropObject.Add(objProperty);
                                    }
                                }
                            }
                            // MandatoryIndex is set only when the procedure returned tables;
                            // otherwise it is left unassigned for this transition.
                            lstTransAdd.MandatoryIndex = lstPropObject;
                        }
                    }

                    // NextUser carries display names and NextUserID the resolved, de-duplicated
                    // ids, overriding the participant string set in the initializer.
                    lstTransAdd.NextUser = WRGroupName;
                    lstTransAdd.NextUserID = NextUserName;
                    lstTransitions.Add(lstTransAdd);
                }
                objAction1.PreviousStep = lstPreviousDetails;
                objAction1.transition = lstTransitions;

                Boolean IsAllowSetOwnship = false;

                // IsTransManual stays true only when every transition of the current step occurs
                // manually; a step without transitions also counts as manual.
                Boolean IsTransManual = true;
                foreach (var obj in objCurStep.STEPTRANSITIONS)
                {
                    if (obj.TRANSOCCURSWHEN != TransOccursWhen.Manual)
                        IsTransManual = false;
                }
                // An INSTANCELOCK value of "-1" is treated as unlocked; any other value is
                // converted to a boolean.
                var res = DB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + InstanceID);
                bool Islockins;
                if (res.ToString() == "-1")
                    Islockins = false;
                else
                    Islockins = Convert.ToBoolean(res);

                // Ownership can be taken when all transitions are manual and the instance is
                // unlocked; otherwise only the user recorded in INSTANCELOCKBY gets the option.
                if (IsTransManual && Islockins == false)
                {
                    IsAllowSetOwnship = true;
                }
                else
                {
                    var res1 = DB.cmdExecuteScalar("SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + InstanceID);
                    if (res1.ToString() != "-1" && res1.ToString() == strUID)
                    {
                        IsAllowSetOwnship = true;
                    }
                    else
                    {
                        IsAllowSetOwnship = false;
                    }
                }

                Boolean IsCancle = false;
                // Cancel visibility uses the same admin-or-manager condition as IsManager,
                // evaluated again with a fresh count query.
                if ((IsAdmin || Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + InstanceID + " AND  DBO.WF_GETUSERIDS(WFIM.MANAGERS,NULL,NULL) LIKE '%" + strUID + "%'")) > 0))
                    IsCancle = true;
                else
                    IsCancle = false;

                // The manager flag is returned as the strings "true" or "false", computed by the
                // same query a third time.
                if (IsAdmin || Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + InstanceID + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + strUID + "%'")) > 0)
                    objAction1.IsManager = "true";
                else
                    objAction1.IsManager = "false";

                objAction1.ProcessID = System.Convert.ToString(objCurInstanceDetails.ProcessID);
                // Delegation is offered unless the current step has PREVENTDELEGATE set.
                objAction1.DelegateTaskVisible = Convert.ToString(!objCurStep.PREVENTDELEGATE);
                objAction1.TakeOwnershipVisible = System.Convert.ToString(IsAllowSetOwnship);
                objAction1.CancleVisible = System.Convert.ToString(IsCancle);
                objAction1.InstanceID = InstanceID;
                // The Detail list always holds exactly one action record for the requested
                // instance.
                objActions.Add(objAction1);

                API_WFActionDetail objresult1 = new API_WFActionDetail();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objresult1.Result = getAllResponse(arrResponse);
                objresult1.Detail = objActions;
                // The connection is closed on the success path just before returning.
                DB.closeConnection();
                return objresult1;
            }
            catch (Exception e)
            {
                // On error the shared connection is closed if one exists, and the message is
                // appended to the common exception text.
                if (DB != null) DB.closeConnection();
                API_WFActionDetail objresult1 = new API_WFActionDetail();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                objresult1.Result = getAllResponse(arrResponse);
                return objresult1;
            }
            finally
            {
                // The finally block runs after the return value is built, and sets the output
                // format from the request's Format query parameter.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
        #region "IProfile_mapping"

        /// <summary>
        /// Takes or surrenders ownership of a workflow instance.
        /// </summary>
        /// <param name="TokenID">Authentication token.</param>
        /// <param name="InstanceID">Workflow instance id.</param>
        /// <param name="SetOwnership">True to take ownership; false to surrender.</param>
        /// <returns>Success indicator.</returns>
        public FileFolders SetOwnership(string TokenID, string InstanceID, string SetOwnership)
        {
            // As above, failures of any step are caught and returned as code "1" with the
            // exception message.
            try
            {
                // An uncached token is rejected before a connection is opened.
                if (!cacheExist(TokenID))
                {
                    FileFolders objresult = new FileFolders();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objresult.Result = getAllResponse(arrResponse);
                    return objresult;
                }
                string UserID = GetUserID(TokenID);

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                UserID = GetUserID(TokenID);
                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("INTID");
                arrParam.Add("UID");
                arrValue.Add(0);
                arrValue.Add(UserID);

                // Convert.ToBoolean accepts "true" or "false" in any letter case; other text
                // throws and ends in the catch block.
                if (Convert.ToBoolean(SetOwnership))
                {
                    // The lock is read first and the connection is closed right away, before
                    // LockUnLockProcess is called.
                    var res = DB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(InstanceID));
                    DB.closeConnection();
                    bool locked;
                    // As in GetWFActionDetails, a stored "-1" counts as unlocked.
                    if (res.ToString() == "-1")
                        locked = false;
                    else
                        locked = Convert.ToBoolean(res);
                    // Taking ownership proceeds only when the instance is unlocked or the user is
                    // an admin; when neither holds, no lock call is made, and the method still
                    // reaches the success result.
                    if (locked == false || EvlaVia.Common.IsAdmin(UserID))
                    {
                        LockUnLockProcess(true, Convert.ToInt32(InstanceID), UserID);
                    }
                }
                else
                {
                    // Surrendering closes the connection and calls LockUnLockProcess with false,
                    // without reading the lock state in this method.
                    DB.closeConnection();
                    LockUnLockProcess(false, Convert.ToInt32(InstanceID), UserID);
                }
                // Code "0" with the success message is returned after either branch completes
                // without an exception.
                FileFolders objresult1 = new FileFolders();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objresult1.Result = getAllResponse(arrResponse);
                return objresult1;
            }
            catch (Exception e)
            {
                // The catch block closes the shared connection if it was created and reports the
                // exception text.
                if (DB != null) DB.closeConnection();
                FileFolders objresult1 = new FileFolders();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                objresult1.Result = getAllResponse(arrResponse);
                return objresult1;
            }
            finally
            {
                // The response format comes from the Format query parameter on every exit,
                // including token rejection.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }
}
