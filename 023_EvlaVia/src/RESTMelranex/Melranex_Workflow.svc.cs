/*
 * Carries out workflow work for the REST service: it records a user's action on a workflow
 * instance, cancels an instance, delegates a task, toggles an instance's priority, and has helpers
 * for locks, manager or watcher checks, LIKE escaping, the left-panel setting and login-attempt
 * messages. Each public operation checks the token with cacheExist before any other work. It then
 * builds its reply in the shared arrResponse list, with "0" and a success message or "1" and a
 * failure message, and turns that into Result through getAllResponse. Exceptions are caught and
 * turned into the "1" reply, and a finally block sets the outgoing format from the "Format" query
 * parameter, even when the token was rejected. The DB field is shared: SetWFUserAction,
 * DelegateTask, SetWFPriority, ResetInstance, LockUnLockProcess and IsMangerWatcher each assign a
 * new connection to it, so a helper called partway through a method replaces the connection the
 * caller had in DB.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Xml.Linq;
using DBOperation;
using EvlaVia;
using JalraVex;
using JalraVex.MelranexWorkflow;
using Resources;
using System.Web.Services;
using PDFSignDll;

namespace RESTMelranex
{
    public partial class Melranex: IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, 
        ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region Executing the Actions

        /// <summary>
        /// Records the user's chosen transition on an instance. If no action has been taken yet for
        /// the instance's process, it may first digitally sign the instance's PDF documents. It
        /// then checks again, stores the action with any submitted index values, clears the
        /// instance lock and updates the due date if needed. If an action already existed on entry,
        /// it returns "1" with W17 and changes nothing.
        /// </summary>
        public API_WFInstancemaster SetWFUserAction(clsSetWfMethod objWfActiondetail)
        {
            // TransID selects the transition that decides signing, the mandatory index profile and
            // the due-date rule, and it is also stored with the action.
            string TokenID = objWfActiondetail.TokenID;
            string InstanceID = objWfActiondetail.InstanceID;
            string ProcessID = objWfActiondetail.ProcessID;
            string Comments = objWfActiondetail.Comments;
            string sNextParticipant = objWfActiondetail.NextParticipants;
            string attachdocsID = objWfActiondetail.AttachDocuments;
            string TransID = objWfActiondetail.TransID;
            // Stays false unless the action is saved or found already saved, and it gates the
            // due-date update below.
            bool blSaveResult = false;
            // Keeps its own handle on the connection opened here, because ResetInstance later
            // assigns a different connection to DB, and the finally block has to close both.
            clsSQLDBOperation dbAction = null;

            API_WFInstancemaster objResultMessage = new API_WFInstancemaster();

            try
            {
                #region validtoken

                // A token missing from the cache ends the call before any database work. The
                // finally block still runs and sets the response format.
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }

                #endregion

                // DB and dbAction point at the same new connection until a helper reassigns DB.
                DB = dbAction = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // Set before the workflow objects below are constructed.
                mainmodule.ConnectionString = connStr;
                WFInstance ObjWFInstance = new WFInstance(Convert.ToInt32(InstanceID));
                WFinstanceDetails ObjDetail;
                // The current step supplies STEPTRANSITIONS for the signature settings and
                // PARTICIPANTS for saving the action.
                WFSteps objWFStepdata = new WFSteps(ObjWFInstance.CurrentStep);
                ObjDetail = ObjWFInstance.InstanceDetails.Find(delegate(WFinstanceDetails m) { return m.ProcessID == ObjWFInstance.ProcessID; });
                WFUserActions ObjActions = new WFUserActions();
                string UserID = GetUserID(TokenID);
                // ObjTransition drives the DIGITALLYSIGN, MANDATORYINDEX and MOVESTOSTEP checks
                // further down.
                WFStepTransitions ObjTransition = new WFStepTransitions(TransID);
                #region Digitally Sign Files
                bool isPDF = false;
                // DocNames_Log holds document names separated by "♠". isPDF turns true as soon as
                // one name ends in .PDF after upper-casing with Common.getculture(), so
                // "a.doc♠b.pdf" gives true.
                foreach (string str in ObjWFInstance.DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToList())
                {
                    if (str.ToUpper(Common.getculture()).EndsWith(".PDF"))
                    {
                        isPDF = true;
                        break;
                    }
                }
                // hascer is true only when the user has at least one certificate with STATUS=0 and
                // at least one SIGNATURE row. The second count runs only if the first one passes.
                bool hascer = true;
                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM CERTIFICATES WHERE USERID ='" + SqlLiteral(UserID) + "' AND STATUS=0", false)) <= 0)
                {
                    hascer = false;
                }
                else
                {
                    if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNATURE WHERE USERID ='" + SqlLiteral(UserID) + "'", false)) <= 0)
                    {
                        hascer = false;
                    }
                }
                // This first check decides the overall reply. If an action is already recorded
                // here, control goes to the W17 failure branch at the end.
                if (ObjActions.IsActionTaken(ObjDetail.ProcessID, Convert.ToInt32(InstanceID)) == false)
                {
                    // Signing needs four things together: a transition with DIGITALLYSIGN, at
                    // least one PDF, hascer, and the enterprise flag checked below.
                    if (ObjTransition.DIGITALLYSIGN == true)
                    {
                        if (isPDF == true)
                        {
                            if (hascer == true)
                            {
                                // The text from Enterprise_Validate is split on '@' and its second
                                // part is parsed as a bool. If there is no '@', or the part is not
                                // "true" or "false" in some letter case, an exception is thrown
                                // and the catch block gives a "1" reply.
                                bool enablecer = bool.Parse(clsSocket.Enterprise_Validate().ToString().Split('@')[1]);
                                if (enablecer == true)
                                {
                                    // Only row 0 of each table is used. dtSign is limited to the
                                    // user's default signature (DEFAULTSIGN=1), joined to
                                    // USERMASTER to get NAME.
                                    DataTable dtCert = DB.cmdDataTable("SELECT CRID,PFXFILE,COMMONNAME FROM CERTIFICATES WHERE USERID ='" + SqlLiteral(UserID) + "' AND STATUS=0");
                                    DataTable dtSign = DB.cmdDataTable("SELECT  SIGNID ,SIGNATURE.USERID, SIGNNAME, IMAGE_OR_TEXT, TIMESTAMP, TIMESTAMP_FORMAT, IMAGEFILE, SIGN_TEXT, FONT, USEDFOR, DESIGNATION, SIGN_VISIBLE,  CONTACTINFO, COMPANYNAME, CUSTOMTEXT, NAME, DEFAULTSIGN FROM  SIGNATURE, USERMASTER  WHERE SIGNATURE.USERID= '" + SqlLiteral(UserID) + "' AND SIGNATURE.DEFAULTSIGN=1 AND SIGNATURE.USERID=USERMASTER.USERID");
                                    // fname is read in parallel with DocIDs: the i-th
                                    // comma-separated id matches the i-th "♠"-separated name.
                                    string[] fname = ObjWFInstance.DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();
                                    Int16 i = 0;
                                    foreach (string fileid in ObjWFInstance.DocIDs.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                                    {
                                        // Non-PDF entries are skipped, but i still moves forward
                                        // at the end of the loop, so ids and names stay aligned.
                                        if (fname[i].ToUpper(Common.getculture()).EndsWith(".PDF"))
                                        {
                                            // The working copy's name is the current millisecond
                                            // (0 to 999) followed by the document name. For
                                            // example, 42 and "b.pdf" give "42b.pdf".
                                            string FileGUID = DateTime.Now.Millisecond.ToString() + fname[i];
                                            ClsCheckInOut objCheckin = new ClsCheckInOut();
                                            // The document is signed only when CheckOut returns
                                            // true. If it returns false, the document is left
                                            // unsigned and the loop moves on.
                                            bool ch = objCheckin.CheckOut(fileid, FileGUID, false, UserID, true, true);
                                            if (ch == true)
                                            {
                                                // The checked-out copy is read from, and later
                                                // overwritten in, the application's Upload folder
                                                // under FileGUID.
                                                string filepath = System.Web.HttpContext.Current.Server.MapPath(System.Web.HttpContext.Current.Request.ApplicationPath + "/Upload") + @"\" + FileGUID;
                                                PDFSign Pdf = new PDFSign();
                                                Pdf.LoadPDFDocument(File.ReadAllBytes(filepath));
                                                // The certificate comes from the PFX bytes in dtCert
                                                // row 0, opened with Common.strEndUsrCertpwd.
                                                Pdf.DigitalSignatureCertificate = Pdf.LoadCertificate((byte[])dtCert.Rows[0]["PFXFILE"], Common.strEndUsrCertpwd);
                                                // Visibility and, two lines down, location come from
                                                // the current step's transition whose TRANSID
                                                // matches TransID, not from ObjTransition.
                                                Pdf.VisibleSignature = objWFStepdata.STEPTRANSITIONS.Find(delegate (WFStepTransitions m) { return m.TRANSID == TransID; }).SIGNATUREVISIBILITY;
                                                // The signature goes on the last page, using the
                                                // page count of the loaded document.
                                                Pdf.SignaturePage = Pdf.DocumentProperties.NumberOfPages;
                                                Pdf.SignatureBasicPosition = objWFStepdata.STEPTRANSITIONS.Find(delegate (WFStepTransitions m) { return m.TRANSID == TransID; }).SIGNATURELOCATION;
                                                Pdf.SignerContactInformation = dtSign.Rows[0]["CONTACTINFO"].ToString();
                                                Pdf.SignatureImage = (byte[])dtSign.Rows[0]["IMAGEFILE"];
                                                Pdf.SignedBy = dtCert.Rows[0]["COMMONNAME"].ToString();
                                                Pdf.SignatureImagePosition = SignatureImageType.Right;
                                                Pdf.AppendSignature = true;
                                                // The signature text is built line by line in this
                                                // order: common name, designation, company, contact
                                                // info, timestamp and custom text. Empty fields are
                                                // skipped, and lines are joined with
                                                // Environment.NewLine. The common name comes from
                                                // the certificate but is added only when NAME is not
                                                // empty. For example, NAME set, DESIGNATION
                                                // "Manager" and the rest empty give the common name,
                                                // a newline, then "Manager".
                                                String signtext = "";
                                                if (dtSign.Rows[0]["NAME"].ToString() != "")
                                                {
                                                    signtext = dtCert.Rows[0]["COMMONNAME"].ToString();
                                                }
                                                if (dtSign.Rows[0]["DESIGNATION"].ToString() != "")
                                                {
                                                    if (signtext == "")
                                                    {
                                                        signtext = dtSign.Rows[0]["DESIGNATION"].ToString();
                                                    }
                                                    else
                                                    {
                                                        signtext = signtext + Environment.NewLine + dtSign.Rows[0]["DESIGNATION"].ToString();
                                                    }
                                                }
                                                if (dtSign.Rows[0]["COMPANYNAME"].ToString() != "")
                                                {
                                                    if (signtext == "")
                                                    {
                                                        signtext = dtSign.Rows[0]["COMPANYNAME"].ToString();
                                                    }
                                                    else
                                                    {
                                                        signtext = signtext + Environment.NewLine + dtSign.Rows[0]["COMPANYNAME"].ToString();
                                                    }
                                                }
                                                if (dtSign.Rows[0]["CONTACTINFO"].ToString() != "")
                                                {
                                                    if (signtext == "")
                                                    {
                                                        signtext = dtSign.Rows[0]["CONTACTINFO"].ToString();
                                                    }
                                                    else
                                                    {
                                                        signtext = signtext + Environment.NewLine + dtSign.Rows[0]["CONTACTINFO"].ToString();
                                                    }
                                                }
                                                if (dtSign.Rows[0]["TIMESTAMP_FORMAT"].ToString() != "")
                                                {
                                                    // Stored formats use "♠" in place of spaces, so
                                                    // "dd/MM/yyyy♠HH:mm" becomes "dd/MM/yyyy HH:mm" and
                                                    // is applied to the current local time.
                                                    string myformat = dtSign.Rows[0]["TIMESTAMP_FORMAT"].ToString().Replace("♠", " ");
                                                    String dateformat = DateTime.Now.ToString(myformat);
                                                    if (signtext == "")
                                                    {
                                                        signtext = dateformat;
                                                    }
                                                    else
                                                    {
                                                        signtext = signtext + Environment.NewLine + dateformat;
                                                    }
                                                }
                                                if (dtSign.Rows[0]["CUSTOMTEXT"].ToString() != "")
                                                {
                                                    if (signtext == "")
                                                    {
                                                        signtext = dtSign.Rows[0]["CUSTOMTEXT"].ToString();
                                                    }
                                                    else
                                                    {
                                                        signtext = signtext + Environment.NewLine + dtSign.Rows[0]["CUSTOMTEXT"].ToString();
                                                    }
                                                }
                                                Pdf.SignatureText = signtext;
                                                // The signed bytes replace the checked-out copy
                                                // before check-in reads its length.
                                                System.IO.File.WriteAllBytes(filepath, Pdf.ApplyDigitalSignature());
                                                // PAGECOUNT is taken from CONTAINER, so the new
                                                // version keeps the stored page count, while the
                                                // file size passed in is the size of the signed
                                                // file.
                                                DataTable dt = DB.cmdDataTable("SELECT FILESIZE,PAGECOUNT FROM CONTAINER WHERE FILEID='" + SqlLiteral(fileid) + "'");
                                                // Checks the signed copy back in with the
                                                // AppVerDigiSignature text, the document's original
                                                // name fname[i] and KeepOriginal.
                                                objCheckin.CheckIn(fileid, FileGUID, new FileInfo(filepath).Length.ToString(), Convert.ToInt32(dt.Rows[0]["PAGECOUNT"]), Resources.Resource.AppVerDigiSignature, false, true, false, UserID, "", "0", 0, "", false, false, "", false, fname[i], ClsCheckInOut.VersionSaveAs.KeepOriginal);
                                                // Logs the signature against the document with the
                                                // CRID of the certificate that was used.
                                                Common.AddSignatureLog(fileid, -1, "", dtCert.Rows[0]["CRID"].ToString());
                                                dt.Dispose();
                                            }

                                        }
                                        i++;
                                    }
                                    dtCert.Dispose();
                                    dtSign.Dispose();
                                    // Closes the connection after signing. The index-value update
                                    // reopens DB before it runs its queries.
                                    DB.closeConnection();
                                }
                            }
                        }
                    }
                    #endregion

                    // A second check runs after signing. If an action was recorded in the
                    // meantime, the else branch counts it as saved and the reply is still success.
                    if (ObjActions.IsActionTaken(ObjDetail.ProcessID, Convert.ToInt32(InstanceID)) == false)
                    {

                        // These fields must be set before SaveUserAction, which is called after
                        // the index values are written.
                        ObjActions.ProcessID = Convert.ToInt32(ObjDetail.ProcessID);
                        ObjActions.ActionBy = UserID;
                        ObjActions.TransID = TransID;
                        ObjActions.Comments = Comments;
                        ObjActions.AttachDocsID = attachdocsID;

                        // Update the Custom Field values
                        if (!(String.IsNullOrEmpty(ObjTransition.MANDATORYINDEX)) && !(String.IsNullOrEmpty(objWfActiondetail.IndexValues)))
                        {

                            // The profile id is the first "♠"-separated segment of the
                            // transition's MANDATORYINDEX.
                            string PrifileID = ObjTransition.MANDATORYINDEX.Split(new string[] { "♠" }, StringSplitOptions.None)[0].ToString();

                            // IndexValues is XML. After ReadXml, each row of the first table must
                            // have Index and IndexValue columns, as the loops below read them.
                            XDocument xml = XDocument.Parse(objWfActiondetail.IndexValues);

                            DataSet xmlDS = new DataSet();
                            xmlDS.ReadXml(xml.CreateReader());

                            ArrayList paramname = new ArrayList();
                            ArrayList paramvalue = new ArrayList();

                            // Fetches the profile's properties. The loops below use PROPERTYNAME,
                            // DATATYPE and PROPERTYID from the returned table.
                            paramname.Add("FLAG");
                            paramname.Add("PFID");
                            paramvalue.Add(8);
                            paramvalue.Add(PrifileID);
                            Object objResult = ExecuteStoreProcedureDV_Mobile_All(paramname, paramvalue, "DT");
                            DataTable dtProfile = (DataTable)objResult;

                            DB.OpenConnection();
                            // Each id starting with "FL" has its values written to CONTAINER and
                            // FILEPROPERTIES. Any other id is handled as a folder through
                            // FOLDERSTRUCTURE and FOLDERPROPERTIES.
                            foreach (string fileid in ObjWFInstance.DocIDs.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (fileid.StartsWith("FL"))
                                {
                                    // Every submitted row is compared with every profile property
                                    // by exact name. Names that match no property are ignored, and
                                    // a name matching two properties writes both.
                                    for (int i = 0; i <= xmlDS.Tables[0].Rows.Count - 1; i++)
                                    {
                                        for (int j = 0; j < dtProfile.Rows.Count; j++)
                                        {
                                            if (xmlDS.Tables[0].Rows[i]["Index"].ToString() == dtProfile.Rows[j]["PROPERTYNAME"].ToString())
                                            {
                                                string propvalue = "";
                                                // For a USERGROUP property, the submitted value is a
                                                // user name. It is stored as that user's USERID,
                                                // looked up among rows with DELFLAG=1, or as an
                                                // empty string when no user matches.
                                                if (dtProfile.Rows[j]["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                                {
                                                    ClsProfile objprofile = new ClsProfile();
                                                    DataTable dtusr = DB.cmdDataTable("SELECT USERID FROM USERMASTER WHERE DELFLAG=1 AND USERNAME='" + xmlDS.Tables[0].Rows[i]["IndexValue"].ToString().Replace("'", "''") + "'");
                                                    if (dtusr.Rows.Count > 0)
                                                    {
                                                        propvalue = dtusr.Rows[0]["USERID"].ToString() ;
                                                    }
                                                    else
                                                    {
                                                        propvalue = "";
                                                    }
                                                }
                                                else
                                                {
                                                    propvalue = xmlDS.Tables[0].Rows[i]["IndexValue"].ToString();
                                                }
                                                // This is an upsert. If a FILEPROPERTIES row already
                                                // links this file, through its CONTAINER profile, to
                                                // the property, the value is updated; otherwise a
                                                // new row is inserted.
                                                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPERTIES PR INNER JOIN CONTAINER C ON C.PROFID=PR.PROFILEID INNER JOIN FILEPROPERTIES FP ON (FP.FILEID=C.FILEID  AND FP.PROPERTYID=PR.PROPERTYID) WHERE PR.PROFILEID='" + SqlLiteral(PrifileID) + "' AND PR.PROPERTYID='" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "' AND C.FILEID='" + SqlLiteral(fileid) + "'", false)) > 0)
                                                {
                                                    DB.cmdExecuteNonQuery("UPDATE FILEPROPERTIES SET PROPERTYVALUE='" + propvalue.Replace("'", "''") + "' WHERE PROPERTYID='" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "' AND FILEID='" + SqlLiteral(fileid) + "'", null, null, null, null);
                                                }
                                                else
                                                {


                                                    DB.cmdExecuteNonQuery("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE)" +
                                                            "\t VALUES ('" + SqlLiteral(fileid) + "',  '" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "', '" + propvalue.Replace("'", "''") + "')", null, null, null, null);
                                                }

                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    // Folder branch: uses the same name matching and USERGROUP
                                    // lookup as the file branch above.
                                    for (int i = 0; i <= xmlDS.Tables[0].Rows.Count - 1; i++)
                                    {
                                        for (int j = 0; j < dtProfile.Rows.Count; j++)
                                        {
                                            if (xmlDS.Tables[0].Rows[i]["Index"].ToString() == dtProfile.Rows[j]["PROPERTYNAME"].ToString())
                                            {
                                                string propvalue = "";
                                                if (dtProfile.Rows[j]["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                                {
                                                    ClsProfile objprofile = new ClsProfile();
                                                    DataTable dtusr = DB.cmdDataTable("SELECT USERID FROM USERMASTER WHERE DELFLAG=1 AND USERNAME='" + xmlDS.Tables[0].Rows[i]["IndexValue"].ToString().Replace("'", "''") + "'");
                                                    if (dtusr.Rows.Count > 0)
                                                    {
                                                        propvalue = dtusr.Rows[0]["USERID"].ToString();
                                                    }
                                                    else
                                                    {
                                                        propvalue = "";
                                                    }
                                                }
                                                else
                                                {
                                                    propvalue = xmlDS.Tables[0].Rows[i]["IndexValue"].ToString();
                                                }
                                                // The same upsert as for files, checked through
                                                // FOLDERSTRUCTURE and FOLDERPROPERTIES.
                                                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPERTIES PR INNER JOIN FOLDERSTRUCTURE C ON C.PROFID=PR.PROFILEID INNER JOIN FOLDERPROPERTIES FP ON (FP.FOLDERID=C.FOLDERID  AND FP.PROPERTYID=PR.PROPERTYID) WHERE PR.PROFILEID='" + SqlLiteral(PrifileID) + "' AND PR.PROPERTYID='" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "' AND C.FOLDERID='" + SqlLiteral(fileid) + "'", false)) > 0)
                                                {
                                                    DB.cmdExecuteNonQuery("UPDATE FOLDERPROPERTIES SET PROPERTYVALUE='" + propvalue.Replace("'", "''") + "' WHERE PROPERTYID='" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "' AND FOLDERID='" + SqlLiteral(fileid) + "'", null, null, null, null);
                                                }
                                                else
                                                {
                                                    DB.cmdExecuteNonQuery("INSERT INTO FOLDERPROPERTIES (FOLDERID, PROPERTYID, PROPERTYVALUE)" +
                                                            "\t VALUES ('" + SqlLiteral(fileid) + "',  '" + SqlLiteral(dtProfile.Rows[j]["PROPERTYID"].ToString()) + "', '" + propvalue.Replace("'", "''") + "')", null, null, null, null);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            // the connection the profile query left in DB, opened again above
                            DB.closeConnection();

                        }

                        // Saves the action as SENDMANUAL and COMPLETED at the current step, with
                        // the step's participants and the requested next participants.
                        // ResetInstance then clears the lock and viewer fields and assigns a new
                        // connection to DB.
                        blSaveResult = ObjActions.SaveUserAction(WFAssignType.SENDMANUAL, Convert.ToInt32(InstanceID), WFCompletion_Cancel_Type.COMPLETED, ObjWFInstance.CurrentStep, objWFStepdata.PARTICIPANTS, sNextParticipant);
                        ResetInstance(Convert.ToInt32(InstanceID));
                    }
                    else
                    {
                        // An action found by the second check counts as saved, so the due-date
                        // step can still run.
                        blSaveResult = true;
                    }

                    // The due date changes only after a save, on a transition that moves to a
                    // step, and when both dates are given. The dates are compared with
                    // ToShortDateString, so 5 May 09:00 and 5 May 17:00 count as equal and cause
                    // no update.
                    if (blSaveResult == true && ObjTransition.MOVESTOSTEP != "" && !(String.IsNullOrEmpty(objWfActiondetail.DueDate)) && !(String.IsNullOrEmpty(objWfActiondetail.UpdateDueDate)))
                    {
                        if (Convert.ToDateTime(objWfActiondetail.DueDate).ToShortDateString() != (Convert.ToDateTime(objWfActiondetail.UpdateDueDate)).ToShortDateString())
                        {
                            WFinstanceDetails objUpdatedueDate = new WFinstanceDetails();
                            // Uses the ProcessID from the request, not ObjDetail.ProcessID. An
                            // unparseable date throws here after the action is already saved, and
                            // the reply is then "1".
                            objUpdatedueDate.UpdateDueDate(objWfActiondetail.ProcessID.ToString(), Convert.ToDateTime(objWfActiondetail.UpdateDueDate));
                            objUpdatedueDate.Dispose();
                        }
                    }

                    ObjActions.Dispose();

                    // Success reply, whether the action was saved now or found already saved by
                    // the second check.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }
                else
                {
                    // An action recorded before this call started is reported as "1" with W17.
                    blSaveResult = true;
                    ObjActions.Dispose();

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(messages.W17);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;

                }
            }
            catch (Exception e)
            {
                // This method opens no transaction, so signing, check-ins and property writes done
                // before an exception stay in place.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;
            }
            finally
            {
                // Both handles are closed because DB may point at ResetInstance's connection
                // rather than the one opened at the start.
                if (dbAction != null) { dbAction.closeConnection(); DB.closeConnection(); }
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region Cancel WorkFlow

        /// <summary>
        /// Cancels an instance unless an action has already been taken for its current process, in
        /// which case it returns "1" with W17. Before calling CancelledWorkflow it sets the
        /// cancellation type, the cancelling user and the comments. If the workflow has
        /// CTRANSCONVERTTOPDF, it may also create a PDF version of the instance's first document.
        /// </summary>
        public API_WFInstancemaster CancelWorkflow(string TokenID, string InstanceID, string Comments)
        {
            API_WFInstancemaster objResultMessage = new API_WFInstancemaster();

            try
            {
                #region validtoken

                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }

                #endregion
                string UserID = GetUserID(TokenID);
                // This method opens no connection itself; it works only through the workflow
                // objects.
                WFInstance objWFInstance = new WFInstance(Convert.ToInt32(InstanceID));
                WFUserActions objCheckAction = new WFUserActions();
                // Uses the process and instance ids of the loaded instance.
                if (objCheckAction.IsActionTaken(objWFInstance.ProcessID, objWFInstance.InstanceID))
                {
                    string mesreturn = messages.W17;
                    objWFInstance.Dispose();
                    objCheckAction.Dispose();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(mesreturn);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }
                else
                {
                    objWFInstance.InstanceID = Convert.ToInt32(InstanceID);
                    objWFInstance.CancellationType = WFCompletion_Cancel_Type.CANCELLED;

                    objWFInstance.CancelledBy = UserID;
                    objWFInstance.Comments = Comments;

                    Workflow objWF = new Workflow(objWFInstance.WFID);
                    if (objWF.CTRANSCONVERTTOPDF)
                    {
                        // Takes the first 10 characters of DocIDs as the first document's id. For
                        // example, "FL00000012,FL00000013" gives "FL00000012". Shorter strings are
                        // used whole.
                        string docid = objWFInstance.DocIDs.Length >= 10 ? objWFInstance.DocIDs.Substring(0, 10) : objWFInstance.DocIDs;
                        // Only ids starting with "FL" get a PDF version, and only the first name
                        // in DocNames_Log is checked.
                        if (docid.StartsWith("FL"))
                        {
                            string[] fname = objWFInstance.DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();
                            if (Common.CanConvertPDFWhileCheckIn(fname[0]))
                            {
                                Common.CreatePDFVersion(Common.ConvertPDFModule.WorkflowListing, docid, fname[0]);
                            }
                        }
                    }
                    objWF.Dispose();
                    // Called last, after the cancellation fields are set and any PDF version has
                    // been created.
                    objWFInstance.CancelledWorkflow();
                }
                objWFInstance.Dispose();
                objCheckAction.Dispose();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;

            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion CancelWorkflow

        /// <summary>
        /// Allows you to delegate a task to another user.
        /// </summary>
        #region DelegateTask
        public API_WFInstancemaster DelegateTask(string TokenID, string InstanceID, string DelegateTaskTo)
        {
            // Delegates the caller's task on the instance's current process to DelegateTaskTo. If
            // that user is already a delegate for the process, it returns "1" with W20 formatted
            // with the target's id instead.
            API_WFInstancemaster objResultMessage = new API_WFInstancemaster();
            string strTokenID = TokenID;
            clsSQLDBOperation dbTask = null;

            try
            {
                #region validtoken

                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }

                #endregion

                // DB and dbTask share this connection, and the finally block closes it through
                // dbTask.
                DB = dbTask = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                mainmodule.ConnectionString = connStr;
                WFInstance ObjWFInstance = new WFInstance(Convert.ToInt32(InstanceID));
                WFSteps ObjStep = new WFSteps(ObjWFInstance.CurrentStep);
                WFinstanceDetails ObjDetail;
                ObjDetail = ObjWFInstance.InstanceDetails.Find(delegate(WFinstanceDetails m) { return m.ProcessID == ObjWFInstance.ProcessID; });
                WFUserActions ObjActions = new WFUserActions();
                string UserID = GetUserID(TokenID);
                // The check and the delegation both use the process id from the instance detail
                // that matches the instance's current ProcessID.
                if (ObjActions.IsUserDelegate(ObjDetail.ProcessID, DelegateTaskTo) == true)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    string mesreturn = string.Format(messages.W20, DelegateTaskTo);

                    arrResponse.Add(mesreturn);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }

                else
                {
                    // Records the delegation from the caller, identified by the token, to the
                    // target user.
                    ObjActions.DelegateTaskTo(ObjDetail.ProcessID, UserID, DelegateTaskTo);
                    ObjActions.Dispose();
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }
            }
            catch (Exception exc)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + exc.Message);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;
            }
            finally
            {
                if (dbTask != null) dbTask.closeConnection();
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion DelegateTask

        /// <summary>
        /// Switches an instance's priority between 1 and 0.
        /// </summary>
        public API_WFInstancemaster SetWFPriority(string TokenID, string InstanceID)
        {
            API_WFInstancemaster objResultMessage = new API_WFInstancemaster();
            try
            {
                #region validtoken

                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResultMessage.Result = getAllResponse(arrResponse);
                    return objResultMessage;
                }

                #endregion
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // CASE maps 1 to 0 and any other value, including 0 or NULL, to 1. InstanceID is
                // converted to an integer before it is joined into the SQL, so a non-numeric value
                // throws and gives a "1" reply.
                DB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET PRIORITY=CASE PRIORITY WHEN 1 THEN 0 ELSE 1 END WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString(), null, null, null, null);
                DB.closeConnection();
                // The connection is closed and disposed only on the success path.
                DB.Dispose();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;
            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                objResultMessage.Result = getAllResponse(arrResponse);
                return objResultMessage;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        #region private methods
        /// <summary>
        /// Doubles single quotes and turns null into an empty string, so O'Neil becomes O''Neil.
        /// The result is only ever placed inside quoted SQL literals.
        /// </summary>
        private static string SqlLiteral(string value)
        {
            return (value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Clears the lock, the locking user and the viewing user of an instance on a new
        /// connection assigned to DB. Exceptions are swallowed, so a failure here does not change
        /// the caller's reply.
        /// </summary>
        private void ResetInstance(int InstanceID)
        {
            try
            {
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=0, INSTANCELOCKBY=NULL,INSTANCEVIEWBY=NULL WHERE INSTANCEID =" + InstanceID.ToString(), null, null, null, null);
                DB.closeConnection();
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Locking sets INSTANCELOCK=1 and the locking user. Unlocking clears both but, unlike
        /// ResetInstance, leaves INSTANCEVIEWBY as it is. DB is replaced, and errors are swallowed.
        /// </summary>
        private void LockUnLockProcess(bool blnLock, int InstanceID, string UserID)
        {
            try
            {
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                if (blnLock)
                {
                    DB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=1,INSTANCELOCKBY='" + (UserID ?? "").Replace("'", "''") + "' WHERE INSTANCEID =" + InstanceID.ToString(), null, null, null, null);
                }
                else
                {
                    DB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=0, INSTANCELOCKBY=NULL WHERE INSTANCEID =" + InstanceID.ToString(), null, null, null, null);

                }
                DB.closeConnection();

            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Returns true if the user belongs to group GR0001 or appears in any workflow's MANAGERS
        /// or WATCHERS list through WF_GETUSERIDS. Because of the ||, the workflow count query runs
        /// only when the group check finds nothing. It opens a new connection from
        /// Common.GetConnStr() into DB.
        /// </summary>
        public bool IsMangerWatcher(string USERID)
        {
            bool ismanagwatch = false;
            bool ismanag = false;
            string safeUserID = (USERID ?? "").Replace("'", "''");
            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            object id = DB.cmdExecuteScalar(string.Format("SELECT USERID FROM USERGROUP WHERE USERID='{0}' AND GROUPID='{1}'", safeUserID, "GR0001"), false);
            // Any scalar result other than the string "-1" marks the user as a group member.
            if (Convert.ToString(id) != "-1")
            {
                ismanag = true;
            }
            if ((ismanag == true) || Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(WFID) FROM WFMASTER WHERE DBO.WF_GETUSERIDS(MANAGERS,NULL,NULL ) LIKE '%" + safeUserID + "%' OR DBO.WF_GETUSERIDS(WATCHERS,NULL,NULL ) LIKE '%" + safeUserID + "%'", false)) > 0)
            {
                ismanagwatch = true;
            }
            DB.closeConnection();
            return ismanagwatch;
        }

        /// <summary>
        /// Escapes in place, through ref, by putting a backslash before [, ] and _, after first
        /// doubling existing backslashes. Doubling first keeps the added backslashes from being
        /// doubled again. For example, a_b[1] becomes a\_b\[1\]. A null string throws inside the
        /// try, the exception is swallowed, and str stays null.
        /// </summary>
        public void ReplaceSpecialSQLCharacters(ref string str)
        {
            try
            {
                if (str.Contains(@"\"))
                {
                    str = str.Replace(@"\", @"\\");
                }
                if (str.Contains("["))
                {
                    str = str.Replace("[", @"\[");
                }
                if (str.Contains("]"))
                {
                    str = str.Replace("]", @"\]");
                }
                if (str.Contains("_"))
                {
                    str = str.Replace("_", @"\_");
                }

            }
            catch (Exception)
            {
            }
        }


        /// <summary>
        /// Reads the user's LeftPanelMode value through USER_GETTAGCODEVALUE with INTID 0, using
        /// whatever connection DB currently holds without opening it. It returns CURRENTVALUE from
        /// the first row, and an empty result throws to the caller.
        /// </summary>
        public String ReturnLeftPanelMode(String USERID)
        {
            ArrayList param = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            param.Add("INTID");
            paramvalue.Add(0);
            param.Add("USERID");
            paramvalue.Add(USERID);
            param.Add("TAGCODE");
            paramvalue.Add("LeftPanelMode");
            DataTable datb = new DataTable();
            datb = DB.storeProcedureDataTable("USER_GETTAGCODEVALUE", param, paramvalue, null);
            return datb.Rows[0]["CURRENTVALUE"].ToString();
        }

        /// <summary>
        /// Builds the login-failure message from the stored count of failed attempts. A count of 0
        /// gives A4. A count below the limit gives A464 formatted with " ", the count and the
        /// limit, so 2 of 5 passes " ", 2 and 5. A count equal to the limit gives A465, and a count
        /// above the limit returns an empty string.
        /// </summary>
        public string LoginAttemptMessage(string UserName, int Allowedattempts)
        {
            int Attempts;
            string message = "";
            Attempts = Common.FailedLoginAttempts(UserName, false);
            if (Attempts == 0)
            {
                message = Common.GetMessage("A4");
            }
            else if (Attempts < Allowedattempts)
            {
                message = string.Format(Common.GetMessage("A464"), " ", Attempts, Allowedattempts).ToString();

            }
            else if (Attempts == Allowedattempts)
            {
                message = Common.GetMessage("A465").ToString();
            }
            return message;
        }
        #endregion
    }
}
