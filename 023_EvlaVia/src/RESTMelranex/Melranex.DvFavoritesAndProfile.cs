/*
 * These REST service handlers let a client list, add and remove favorites, cut or copy files and
 * folders, rewrite the profile property values of a file or folder, check a session token, and
 * read the values stored for one index. Each handler follows the same pattern: check the token
 * with cacheExist, check the required inputs, then call stored procedures or scalar SQL functions
 * through the shared DB connection field. Every outcome, including an exception, is returned as a
 * FileFolders whose Result comes from getAllResponse with a status ("0" for success, "1" for
 * failure) and a message. The arrResponse, arrParam, arrValue, DB and ResponseFormat fields are
 * instance state that each call reassigns rather than locals. In every handler the finally block
 * sets the outgoing serialization format from the Format query parameter, and most handlers also
 * close DB there.
 */
#region Imports
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing.Text;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Xml.Linq;
using DevExpress.Web;
#endregion

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Lists the favorite files and folders of the token's user as FileFolderDetails rows. It
        /// calls FILLFOLDERFILES with INTID set to the numeric Mode and UID set to the user, then
        /// maps each row of the first result table onto one detail object.
        /// </summary>
        public FileFolders DV_GetFavoriteList(string TokenID, string Mode)
        {
            // ### Method              : DV_GetFavoriteList
            // ### Desc                : This is used to get Favorite File/Folder List.
            // ### End

            FileFolders oFilederders = new FileFolders();
            DataSet dsGetfavorite = new DataSet();
            // Records which SEID values have already been seen while looping over the rows.
            ArrayList arrGetPermServ = new ArrayList();
            try
            {
                // 'validate token
                if (!cacheExist(TokenID))
                {
                    // An unknown or expired token ends the call here, before any database work;
                    // the finally block still sets the response format.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'Check Mode
                if (string.IsNullOrEmpty(Mode))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No mode passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                DataTable dtPrem;
                // The user ID comes from the token, so a client can only list favorites for its
                // own session.
                string sUserID = GetUserID(TokenID);
                // arrParam and arrValue are paired by position: the Nth name binds the Nth value,
                // so both lists must stay the same length and in the same order.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FID");
                arrParam.Add("UID");
                arrParam.Add("VIEW");
                arrParam.Add("STARTNO");
                arrParam.Add("ENDNO");
                // Mode must parse as a 16-bit integer. A value such as "abc" or "70000" throws
                // here, and the outer catch turns that into a status "1" response with the
                // exception text.
                arrValue.Add(Convert.ToInt16(Mode));
                // FID, STARTNO and ENDNO are sent as DBNull and VIEW as 0, so the procedure gets
                // no folder filter and no row window for this call.
                arrValue.Add(DBNull.Value);
                arrValue.Add(sUserID);
                arrValue.Add(0);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);

                // The connection is kept in the shared DB field so that the finally block can
                // close it on every path, including the early returns.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                dsGetfavorite = DB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue);
                dtPrem = new DataTable();
                // The procedure's second result set is renamed SECURITY so it can be copied by
                // name. If fewer than two tables come back, this index throws and the catch
                // reports the exception.
                dsGetfavorite.Tables[1].TableName = "SECURITY";
                // 'Security permission for each folder
                dtPrem = dsGetfavorite.Tables["SECURITY"].Copy();
                // The connection is closed as soon as the data is in memory; closing it again in
                // finally does no harm.
                DB.closeConnection();
                // An empty first table is reported as failure ("No file or folder found."), and
                // Detail is left unset in that case.
                if (dsGetfavorite.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> fileFolderDetail = new List<FileFolderDetails>();
                    for (int i = 0, loopTo = dsGetfavorite.Tables[0].Rows.Count - 1; i <= loopTo; i++)
                    {
                        if (!arrGetPermServ.Contains(dsGetfavorite.Tables[0].Rows[i]["SEID"]))
                        {
                            dtPrem.Select("SECURITYID='" + dsGetfavorite.Tables[0].Rows[i]["SEID"] + "'");
                            arrGetPermServ.Add(dsGetfavorite.Tables[0].Rows[i]["SEID"]);
                        }

                        FileFolderDetails ffDetails = new FileFolderDetails();
                        var row = dsGetfavorite.Tables[0].Rows[i];
                        // Each column value is turned into a string with ToString, so DBNull
                        // values become empty strings rather than nulls.
                        ffDetails.FID = row["FFID"].ToString();
                        ffDetails.Name = row["FNAME"].ToString();
                        // IDs beginning with "FD" take their icon from the ICONID column. All
                        // other IDs get an icon built from the file name's extension.
                        if (row["FFID"].ToString().StartsWith("FD"))
                            ffDetails.Icon = row["ICONID"].ToString();
                        else
                        {
                            // The name is lower-cased before the extension is taken. For
                            // "Report.PDF" this gives ".pdf", and the next line strips the dot to
                            // give "pdf".
                            var ext = Path.GetExtension(row["FNAME"].ToString().ToLower());
                            // A name without an extension, such as "README", yields "" from
                            // GetExtension, and the icon stays empty instead of calling Substring
                            // on an empty string.
                            ffDetails.Icon = ext == "" ? "" : ext.Substring(1);
                        }
                        ffDetails.ModifiedDate = row["MDDATE"].ToString();
                        ffDetails.ProfileID = row["PROFID"].ToString();
                        ffDetails.ProfTId = row["PFID"].ToString();
                        ffDetails.SecID = row["SEID"].ToString();
                        ffDetails.FileSize = row["FSIZE"].ToString();
                        ffDetails.VersionNo = row["VERSIONS"].ToString();
                        ffDetails.VersionOwnerName = row["VONAME"].ToString();

                        // Only the first segment of a '>'-separated path is kept. "A>B>C" gives
                        // RelationPath "A", and a path with no '>' is used whole.
                        if (row["IDNAMEPATH"].ToString().Contains(">"))
                            ffDetails.RelationPath = row["IDNAMEPATH"].ToString().Split('>').First();
                        else
                            ffDetails.RelationPath = row["IDNAMEPATH"].ToString();
                        fileFolderDetail.Add(ffDetails);
                    }

                    // Success is reported only after every row has been mapped, so a failure while
                    // mapping any row produces the exception response with no partial Detail.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    oFilederders.Result = getAllResponse(arrResponse);
                    oFilederders.Detail = fileFolderDetail;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    oFilederders.Result = getAllResponse(arrResponse);
                }

                return oFilederders;
            }
            catch (Exception ex)
            {
                // Any exception becomes a status "1" response carrying common_exception_msg plus
                // the exception message; nothing is rethrown to the caller.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                // This runs after every return inside try, whether from validation, success or the
                // catch, so the connection opened in this call is always closed.
                if (DB != null) DB.closeConnection();
                // ResponseFormat is read from the request's Format query parameter, and
                // getReturnResponse maps it to the WebMessageFormat used to serialize the result.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Moves or copies the item SourceID into DestID. Before calling CUTCOPYPASTE it checks the
        /// cabinet restriction, the user's NEWFOLDER right on the destination, that the source
        /// exists, and whether a same-named item already exists at the destination.
        /// </summary>
        public FileFolders DV_CutCopy(string TokenID, string SourceID, string DestID, string Operation)
        {
            // ### Method              : DV_CutCopy
            // ### Desc                : This is used to Cut(Move) or Copy Files and Folders Between Cabinets or Folders
            // ### End

            FileFolders oFilederders = new FileFolders();
            try
            {
                // 'validate token
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'Check Source ID
                if (string.IsNullOrEmpty(SourceID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No SourceID passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate dest id
                if (string.IsNullOrEmpty(DestID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No DestID passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate mode
                if (string.IsNullOrEmpty(Operation))
                {
                    // Operation is only checked for emptiness; its value is passed unchanged to
                    // CUTCOPYPASTE.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Operation passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                string sUserID = GetUserID(TokenID);
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The source's current parent is read first so that it can later be compared with
                // DestID when a name clash is found. Single quotes are doubled so that the ID
                // stays inside the SQL string literal.
                string ParentID = DB.cmdExecuteScalar("SELECT dbo.GETPARENTID('" + SourceID.Replace("'", "''") + "')", false).ToString();

                // ISCABINETRESTRICTED returns a value whose string form is compared with "True".
                // Any other result lets the operation continue.
                if (DB.cmdExecuteScalar("SELECT DBO.ISCABINETRESTRICTED('" + DestID.Replace("'", "''") + "')", false).ToString() == "True")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("New files/folders cannot be created directly under this cabinet due to 'Folder Template' restrictions set by your administrator.");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // Permission is checked on the destination for the calling user. Without the
                // NEWFOLDER right the call stops with common_security_msg before anything is
                // written.
                if (!EvlaVia.Common.APIFileFolderRight(DestID, EvlaVia.RIGHT.NEWFOLDER, sUserID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // NAMEPATH returns the literal "FALSE" for a source it cannot resolve. The
                // comparison ignores case.
                string sName = (string)DB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" + SourceID.Replace("'", "''") + "','X')", false);
                // 'validate Source ID
                if (sName.ToUpper() == "FALSE")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No such source File/Folder exists");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }
                else
                {
                    // Only the last segment of the resolved path is kept, so the duplicate check
                    // compares bare names. For example, a path ending in "Docs\Plan.docx" gives
                    // "Plan.docx".
                    sName = Path.GetFileName(sName);
                    string dupidentify;
                    // The name is upper-cased before the check. The third argument is 0 for IDs
                    // beginning with "FL" and 1 for all others, so files and folders are checked
                    // separately.
                    if (SourceID.StartsWith("FL"))
                        dupidentify = Convert.ToString(DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + sName.Replace("'", "''").ToUpper() + "','" + DestID.Replace("'", "''") + "',0)", false));
                    else
                        dupidentify = Convert.ToString(DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + sName.Replace("'", "''").ToUpper() + "','" + DestID.Replace("'", "''") + "',1)", false));
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    // A result of "-1" sends DUPLICATE 0, USERDECISION 0 and an empty version
                    // note. Any other result is passed on as DUPLICATEFID with DUPLICATE 1.
                    if (dupidentify == "-1")
                    {
                        arrParam.Add("FFID");
                        arrParam.Add("OPERATION");
                        arrParam.Add("DESTID");
                        arrParam.Add("UID");
                        arrParam.Add("DUPLICATE");
                        arrParam.Add("USERDECISION");
                        arrParam.Add("VERSIONNOTE");
                        arrParam.Add("DUPLICATEFID");
                        arrValue.Add(SourceID);
                        arrValue.Add(Operation);
                        arrValue.Add(DestID);
                        arrValue.Add(sUserID);
                        arrValue.Add(0);
                        arrValue.Add(0);
                        arrValue.Add("");
                        arrValue.Add(dupidentify);
                    }
                    else
                    {
                        arrParam.Add("FFID");
                        arrParam.Add("OPERATION");
                        arrParam.Add("DESTID");
                        arrParam.Add("UID");
                        arrParam.Add("DUPLICATE");
                        arrParam.Add("USERDECISION");
                        arrParam.Add("VERSIONNOTE");
                        arrParam.Add("DUPLICATEFID");
                        arrValue.Add(SourceID);
                        arrValue.Add(Operation);
                        arrValue.Add(DestID);
                        arrValue.Add(sUserID);
                        arrValue.Add(1);
                        // When a name clash is found and the destination is the source's own
                        // parent, USERDECISION is 3; for any other destination it is 1.
                        if (ParentID == DestID)
                            arrValue.Add(3);
                        else
                            arrValue.Add(1);
                        // The version note "From API" is sent only when a name clash was found.
                        arrValue.Add("From API");
                        arrValue.Add(dupidentify);
                    }
                }

                // The connection is still open from the scalar checks above; all of them must pass
                // before this single procedure call performs the move or copy.
                DB.storeProcedureNonQuery("CUTCOPYPASTE", arrParam, arrValue);
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            catch (Exception ex)
            {
                // A failure in any of the scalar checks or in the procedure itself ends up here,
                // and the caller gets only the exception message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Adds a file or folder to the user's favorites through UPDATEFAVORITE with INTID 0.
        /// DV_DeleteFromFavorite uses the same procedure and differs only in passing INTID 1.
        /// </summary>
        public FileFolders DV_AddtoFavorite(clsSetMethod objFavorite)
        {
            // ### Method              : DV_AddtoFavorite
            // ### Desc                : This is used to Marked Files and Folders as Favorite
            // ### End

            FileFolders oFilederders = new FileFolders();
            try
            {
                // 'validate token
                if (!cacheExist(objFavorite.TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate FFID
                if (FileFolderExist(objFavorite.FFID) == "F")
                {
                    // FileFolderExist returning "F" rejects both unknown IDs and blank ones, as
                    // the message says.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No such File/Folder exists or blank FFID passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The user ID is read after the connection is opened but goes only into the
                // procedure parameters.
                string sUserID = GetUserID(objFavorite.TokenID);
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FFID");
                arrParam.Add("UID");
                // INTID 0 is the only value that separates this call from DV_DeleteFromFavorite.
                arrValue.Add(0);
                arrValue.Add(objFavorite.FFID);
                arrValue.Add(sUserID);
                DB.storeProcedureNonQuery("UPDATEFAVORITE", arrParam, arrValue);
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Replaces the property values of one file or folder under a named profile, and writes an
        /// audit event when the profile's property rows differ before and after the update.
        /// IndexValue is an XML document whose first table holds rows with Index (a property name)
        /// and IndexValue columns.
        /// </summary>
        public FileFolders DV_UpdateProfile(string TokenID, string FFID, string Profile, string IndexValue)
        {
            // ### Method              : DV_UpdateProfile
            // ### Desc                : This is used to Update Profile Values for Files and Folders
            // ### End

            FileFolders oFilederders = new FileFolders();
            string Uprop = "";
            string Uproperty = "";
            string sPID = "";
            DataTable dtbefore = new DataTable();
            DataTable dtafter = new DataTable();
            try
            {
                // 'validate token
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate FFID
                if (FileFolderExist(FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Such File/Folder exists or blank FFID passed !");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // A null Profile is treated as an empty name. GETPROFILEBYNAME turns the name into
                // the profile ID (sPID) used by every later step.
                sPID = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + (Profile ?? "").Replace("'", "''") + "')", false).ToString(); // 'Get Profile ID
                // The connection is closed here because ExecuteStoreProcedureDV_Mobile_All is used
                // for the snapshot; DB is reopened before the update.
                DB.closeConnection();
                ArrayList arrProfParam = new ArrayList();
                ArrayList arrProfValue = new ArrayList();
                // FLAG 8 with the profile ID returns the profile's properties, including
                // PROPERTYNAME and PROPERTYID. The same parameter lists are reused later for the
                // after-update snapshot, so both snapshots come from the same query.
                arrProfParam.Add("FLAG");
                arrProfParam.Add("PFID");
                arrProfValue.Add(8);
                arrProfValue.Add(sPID);
                dtbefore = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrProfParam, arrProfValue, "DT");
                try
                {
                    // 'Format Update Profile Values
                    XDocument doc = XDocument.Parse(IndexValue);
                    // DataSet.ReadXml infers tables from the XML, and the loop below reads only
                    // Tables[0], so the repeated elements holding Index and IndexValue must form
                    // the first inferred table.
                    DataSet dsResults = new DataSet();
                    dsResults.ReadXml(doc.CreateReader());
                    // Each submitted entry is matched by name against every profile property. For
                    // every match, the property ID and the value are appended, each followed by
                    // strProfile_Sep, to two parallel strings.
                    for (int i = 0, loopTo = dsResults.Tables[0].Rows.Count - 1; i <= loopTo; i++)
                    {
                        for (int j = 0, loopTo1 = dtbefore.Rows.Count - 1; j <= loopTo1; j++)
                        {
                            // Entries with an empty IndexValue and names that match no property
                            // are skipped. For example, entries Color=Blue and Size=10 matching
                            // property IDs 4 and 7 give Uprop "4"+sep+"7"+sep and Uproperty
                            // "Blue"+sep+"10"+sep.
                            if ((dsResults.Tables[0].Rows[i]["Index"].ToString() == dtbefore.Rows[j]["PROPERTYNAME"].ToString()) && !string.IsNullOrEmpty(dsResults.Tables[0].Rows[i]["IndexValue"].ToString()))
                            {
                                // Both branches give the same result as a plain append: each ID
                                // ends with the separator.
                                if (Uprop == "")
                                    Uprop = dtbefore.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                else
                                    Uprop = Uprop + dtbefore.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                if (Uproperty == "")
                                    Uproperty = dsResults.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;
                                else
                                    Uproperty = Uproperty + dsResults.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // Parse or read errors are ignored only when IndexValue is null or empty. The
                    // update then goes ahead with empty ID and value strings. With any non-empty
                    // input, the error is rethrown to the outer catch.
                    if (!string.IsNullOrEmpty(IndexValue))
                        throw;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("PROPERTYID");
                arrParam.Add("PROPERTYVALUE");
                arrParam.Add("FILEID");
                arrParam.Add("PROFILEID");
                arrValue.Add(Uprop);
                arrValue.Add(Uproperty);
                arrValue.Add(FFID);
                arrValue.Add(sPID);
                // USERID is added after the other four parameters, so names and values still line
                // up by position.
                arrParam.Add("USERID");
                arrValue.Add(GetUserID(TokenID));
                // DB was closed after the profile lookup, so it has to be reopened before the
                // update.
                DB.OpenConnection();
                DB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", arrParam, arrValue);
                // The snapshot is taken again after the update so that SetAuditTrail can compare
                // it with dtbefore.
                dtafter = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrProfParam, arrProfValue, "DT");
                EvlaVia.ClsProfile clsprof = new EvlaVia.ClsProfile();
                string sLogMsg = clsprof.SetAuditTrail(dtbefore, dtafter).ToString();
                // An audit event is recorded only when SetAuditTrail reports a difference. An
                // empty message means no event is written.
                if (sLogMsg != "")
                    EvlaVia.Common.AddEvent(FFID, EvlaVia.AuditEvent.ProfileChanged, sLogMsg, EvlaVia.AuditAccess.Access, 2);
                arrResponse = new ArrayList();
                arrResponse.Add(0);
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                DB.closeConnection();
                return oFilederders;
            }
            catch (Exception ex)
            {
                // These resets affect only locals and the parameter inside this call; the response
                // carries only the exception message.
                Uprop = "";
                Uproperty = "";
                FFID = "";
                sPID = "";
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Does the same as DV_UpdateProfile, with values taken from a clsSetMethod. Before
        /// writing, it deletes all stored property rows for the item. When no submitted value
        /// matches a property, it only reassigns the item's profile ID instead of calling
        /// UPDATEFILEFOLDERPROPERTY.
        /// </summary>
        public FileFolders DV_UpdateProfile2(clsSetMethod objProfile)
        {
            // ### Method              : DV_UpdateProfile2
            // ### Desc                : This is used to Update Profile Values for Files and Folders
            // ### End

            FileFolders oFilederders = new FileFolders();
            string Uprop = "";
            string Uproperty = "";
            string sPID = "";
            // bisnull stays true unless at least one submitted entry matches a profile property
            // with a non-empty value; it selects the write path further down.
            bool bisnull = true;
            DataTable dtbefore = new DataTable();
            DataTable dtafter = new DataTable();
            try
            {
                // 'validate token
                if (!cacheExist(objProfile.TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate FFID
                if (FileFolderExist(objProfile.FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Such File/Folder exists or blank FFID passed !");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // A null Profile becomes an empty name before the lookup, as in DV_UpdateProfile.
                sPID = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + (objProfile.Profile ?? "").Replace("'", "''") + "')", false).ToString(); // 'Get Profile ID
                DB.closeConnection();
                ArrayList arrProfParam = new ArrayList();
                ArrayList arrProfValue = new ArrayList();
                arrProfParam.Add("FLAG");
                arrProfParam.Add("PFID");
                arrProfValue.Add(8);
                arrProfValue.Add(sPID);
                // Before-update snapshot of the profile's properties, taken with FLAG 8 and the
                // profile ID.
                dtbefore = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrProfParam, arrProfValue, "DT");
                try
                {
                    // 'Format Update Profile Values
                    XDocument doc = XDocument.Parse(objProfile.IndexValues);
                    DataSet dsResults = new DataSet();
                    dsResults.ReadXml(doc.CreateReader());
                    for (int i = 0, loopTo = dsResults.Tables[0].Rows.Count - 1; i <= loopTo; i++)
                    {
                        for (int j = 0, loopTo1 = dtbefore.Rows.Count - 1; j <= loopTo1; j++)
                        {
                            if ((dsResults.Tables[0].Rows[i]["Index"].ToString() == dtbefore.Rows[j]["PROPERTYNAME"].ToString()) && !string.IsNullOrEmpty(dsResults.Tables[0].Rows[i]["IndexValue"].ToString()))
                            {
                                if (Uprop == "")
                                    Uprop = dtbefore.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                else
                                    Uprop = Uprop + dtbefore.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                if (Uproperty == "")
                                {
                                    // Only for the first matched entry, a property named "Date" is
                                    // parsed with Convert.ToDateTime and rewritten as
                                    // month/day/four-digit year. A value that cannot be parsed
                                    // throws and goes to the outer catch, because IndexValues is
                                    // not empty.
                                    if (dsResults.Tables[0].Rows[i]["Index"].ToString() == "Date")
                                        Uproperty = Convert.ToDateTime(dsResults.Tables[0].Rows[i]["IndexValue"].ToString()).ToString("MM/dd/yyyy") + strProfile_Sep;
                                    else
                                        Uproperty = dsResults.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;
                                }
                                else
                                    Uproperty = Uproperty + dsResults.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;
                                // Any single match is enough to send the update through
                                // UPDATEFILEFOLDERPROPERTY instead of the profile-only update.
                                bisnull = false;
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // Only a null or empty IndexValues lets a parse error pass; that leaves
                    // bisnull true and so leads to the profile-only update.
                    if (!string.IsNullOrEmpty(objProfile.IndexValues))
                        throw;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("PROPERTYID");
                arrParam.Add("PROPERTYVALUE");
                arrParam.Add("FILEID");
                arrParam.Add("PROFILEID");
                arrValue.Add(Uprop);
                arrValue.Add(Uproperty);
                arrValue.Add(objProfile.FFID);
                arrValue.Add(sPID);
                arrParam.Add("USERID");
                arrValue.Add(GetUserID(objProfile.TokenID));
                DB.OpenConnection();
                // Existing property rows are deleted from FILEPROPERTIES for "FL" IDs and from
                // FOLDERPROPERTIES for all other IDs. This happens on both paths, so a request
                // with no matching values leaves the item with no stored property values.
                if (objProfile.FFID.StartsWith("FL"))
                {
                    DB.cmdExecuteScalar("DELETE FROM FILEPROPERTIES WHERE FILEID ='" + objProfile.FFID.Replace("'", "''") + "'", false);
                }
                else
                {
                    DB.cmdExecuteScalar("DELETE FROM FOLDERPROPERTIES WHERE FOLDERID= '" + objProfile.FFID.Replace("'", "''") + "'", false);
                }

                // With no matched values, only PROFID is set, in CONTAINER for files and in
                // FOLDERSTRUCTURE for folders, so the item is still linked to the named profile.
                if (bisnull)
                {
                    if (objProfile.FFID.StartsWith("FL"))
                        DB.cmdExecuteScalar("UPDATE CONTAINER SET PROFID = '" + sPID.Replace("'", "''") + "' WHERE FILEID = '" + objProfile.FFID.Replace("'", "''") + "'", false).ToString();
                    else
                        DB.cmdExecuteScalar("UPDATE FOLDERSTRUCTURE SET PROFID = '" + sPID.Replace("'", "''") + "' WHERE FOLDERID = '" + objProfile.FFID.Replace("'", "''") + "'", false).ToString();
                }
                else
                {
                    // With at least one match, the procedure receives the separator-joined IDs and
                    // values built above, together with the item, profile and user IDs.
                    DB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", arrParam, arrValue);
                }

                // The after-update snapshot uses the same FLAG 8 query as before, and the audit
                // trail compares the two snapshots.
                dtafter = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrProfParam, arrProfValue, "DT");
                EvlaVia.ClsProfile clsprof = new EvlaVia.ClsProfile();
                string sLogMsg = clsprof.SetAuditTrail(dtbefore, dtafter).ToString();
                if (sLogMsg != "")
                    EvlaVia.Common.AddEvent(objProfile.FFID, EvlaVia.AuditEvent.ProfileChanged, sLogMsg, EvlaVia.AuditAccess.Access, 2);
                arrResponse = new ArrayList();
                arrResponse.Add(0);
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                DB.closeConnection();
                return oFilederders;
            }
            catch (Exception ex)
            {
                Uprop = "";
                Uproperty = "";
                objProfile.FFID = "";
                sPID = "";
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Removes a file or folder from the user's favorites by calling UPDATEFAVORITE with INTID
        /// 1, after the same token and FFID checks as DV_AddtoFavorite.
        /// </summary>
        public FileFolders DV_DeleteFromFavorite(clsSetMethod objFavorite)
        {
            // ### Method              : DV_DeleteFromFavorite
            // ### Desc                : This is used to delete the favorite file
            // ### End

            FileFolders oFilederders = new FileFolders();
            try
            {
                // 'validate token
                if (!cacheExist(objFavorite.TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // 'validate FFID
                if (FileFolderExist(objFavorite.FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No such File/Folder exists or blank FFID passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                string sUserID = GetUserID(objFavorite.TokenID);
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FFID");
                arrParam.Add("UID");
                // INTID 1 is the only value that separates this call from DV_AddtoFavorite's INTID
                // 0.
                arrValue.Add(1);
                arrValue.Add(objFavorite.FFID);
                arrValue.Add(sUserID);
                DB.storeProcedureNonQuery("UPDATEFAVORITE", arrParam, arrValue);
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns success exactly when cacheExist accepts the token. Apart from that check it
        /// touches no data, and because it never opens DB, its finally block only sets the response
        /// format.
        /// </summary>
        public FileFolders DV_ExtendCache(string TokenID)
        {
            // ### Method              : DV_ExtendCache
            // ### Desc                : This is used to Extended Session For Mobile App
            // ### End

            FileFolders oFilederders = new FileFolders();
            try
            {
                // 'validate token
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // Nothing but the token check precedes this success response.
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the stored values for one index as a single FileFolderDetails whose Index list
        /// holds one Property per row, with only Value set.
        /// </summary>
        public FileFolders DV_GetIndexValues(string TokenID, string IndexID)
        {
            // ### Method              : DV_GetIndexValues
            // ### Desc                : This is used to get IndexValues
            // ### End

            FileFolders oFilederders = new FileFolders();
            DataTable dt = new DataTable();
            try
            {
                // 'validate token
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                if (string.IsNullOrEmpty(IndexID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No IndexID passed");
                    oFilederders.Result = getAllResponse(arrResponse);
                    return oFilederders;
                }

                // FLAG 7 with PFID set to IndexID selects the values. The parameters go through
                // ExecuteStoreProcedureDV_Mobile_All, so this method does not open DB itself.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(7);
                arrParam.Add("PFID");
                arrValue.Add(IndexID);
                // The "DT" argument asks the helper for a DataTable, which is why its result is
                // cast here.
                dt = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DT");
                if (dt.Rows.Count > 0)
                {
                    List<FileFolderDetails> fileFolderDetail = new List<FileFolderDetails>();
                    // All values go into one detail object, so Detail always holds exactly one
                    // entry when rows are found.
                    FileFolderDetails ffDetails = new FileFolderDetails();
                    List<Property> proper = new List<Property>();
                    // Row order is kept, and each PROPERTYVALUE is turned into a string with
                    // ToString, so DBNull becomes "".
                    for (int i = 0, loopTo = dt.Rows.Count - 1; i <= loopTo; i++)
                    {
                        Property prop = new Property();
                        prop.Value = dt.Rows[i]["PROPERTYVALUE"].ToString();
                        proper.Add(prop);
                    }

                    ffDetails.Index = proper;
                    fileFolderDetail.Add(ffDetails);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    oFilederders.Result = getAllResponse(arrResponse);
                    oFilederders.Detail = fileFolderDetail;
                }
                else
                {
                    // An empty table is reported as status "1" with Detail left unset, not as
                    // success with an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No data to return.");
                    oFilederders.Result = getAllResponse(arrResponse);
                }

                return oFilederders;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oFilederders.Result = getAllResponse(arrResponse);
                return oFilederders;
            }
            finally
            {
                // As in the other handlers, the Format query parameter chooses the serialization
                // format of the returned FileFolders.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = (WebMessageFormat?)getReturnResponse(ResponseFormat);
            }
        }
    }
}
