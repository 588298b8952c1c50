/*
 * Serves REST operations that return one page of a folder's contents and deliver pending workflow
 * event notifications, together with helpers shared across the partial class. Each operation first
 * checks the token with cacheExist, which also pushes the cached login's expiry forward. It then
 * opens a connection in the shared DB field, queries, and builds its Result with getAllResponse
 * from a two-item list of status code and message, where "0" means success and "1" means failure.
 * In finally blocks the operations read the Format query parameter into ResponseFormat and call
 * getReturnResponse to choose XML or JSON. Other helpers resolve names to IDs, call the
 * DV_MOBILE_GETALL procedure, sanitize strings, and render PNG thumbnails from the bytContent
 * field.
 */
using DBOperation;
using System;
using System.ServiceModel.Activation;
using System.Collections;
using System.Configuration;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.Text.RegularExpressions;
using TwoFactorAuthNet;
using System.Data;
using EvlaVia;
using System.Runtime.Serialization.Json;
using System.Web.Caching;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region Methods

        /// <summary>
        /// Returns the rows from Start to End of a folder's children, keeping only those the user
        /// has the LIST right on. Checks run in order: token, FFID, Start, End. The first failure
        /// returns status "1" with its own message and never touches the database.
        /// </summary>
        public FileFolders DV_LazzyFillFoldersFiles(string TokenID, string FFID, string UserID, string Start, string End)
        {
            FileFolders objFileFolders = new FileFolders();
            DataSet ds = new DataSet();
            ArrayList arrSID = new ArrayList();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                if (string.IsNullOrEmpty(FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No folderID passed");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                if (string.IsNullOrEmpty(Start))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No start value passed");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                if (string.IsNullOrEmpty(End))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No End value passed");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                // An empty UserID, or one that differs from the token's owner, is replaced with
                // the token's user, so the listing always runs as the authenticated user.
                if (string.IsNullOrEmpty(UserID) || UserID != GetUserID(TokenID))
                {
                    UserID = GetUserID(TokenID);
                }
                // Names and values are paired by position, so both lists must be extended in the
                // same order; the fixed INTID and VIEW values are passed as they stand.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FID");
                arrParam.Add("UID");
                arrParam.Add("VIEW");
                arrParam.Add("STARTNO");
                arrParam.Add("ENDNO");
                arrValue.Add(15);
                arrValue.Add(FFID);
                arrValue.Add(UserID);
                arrValue.Add(0);
                // Convert.ToInt32 throws on non-numeric Start or End. The outer catch reports this
                // as status "1" with the exception message.
                arrValue.Add(Convert.ToInt32(Start));
                arrValue.Add(Convert.ToInt32(End));
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DataTable dtSec = new DataTable();
                // The inner finally closes the connection even when the procedure fails. The
                // DataSet stays readable afterwards because it is disconnected.
                try
                {
                    ds = DB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue, null, null, null, null);
                    // Table 0 holds the listed rows and table 1 the security entries. If fewer
                    // than two tables come back, the indexer throws and the outer catch reports
                    // it.
                    ds.Tables[1].TableName = "SECURITY";
                    dtSec = ds.Tables["SECURITY"].Copy();
                }
                finally
                {
                    DB.closeConnection();
                }

                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> objMobileDeptFolFile = new List<FileFolderDetails>();
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        // arrSID remembers security IDs already granted, so the right check runs
                        // once per distinct allowed SEID. Denied SEIDs are not stored, so they are
                        // checked again for every row that carries them. For rows with SEIDs A, A,
                        // B where B is denied, both A rows are kept, A is checked once, and B is
                        // skipped.
                        if (!arrSID.Contains(ds.Tables[0].Rows[i]["SEID"]))
                        {
                            DataRow[] drSecRow = null;
                            // Only the security rows for this SEID are handed to the right check.
                            drSecRow = dtSec.Select("SECURITYID='" + ds.Tables[0].Rows[i]["SEID"] + "'");
                            if (Common.APIFileFolderRight_FillFileFolders(ds.Tables[0].Rows[i]["SEID"].ToString(), ds.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, UserID, null, drSecRow))
                            {
                                arrSID.Add(ds.Tables[0].Rows[i]["SEID"]);
                            }
                            else
                            {
                                continue;
                            }
                        }
                        FileFolderDetails FileFolder = new FileFolderDetails();
                        DataRow dr = ds.Tables[0].Rows[i];
                        FileFolder.FID = dr["FFID"].ToString();
                        FileFolder.Name = dr["FNAME"].ToString();
                        // IDs beginning with "FD" are treated as folders and keep their stored
                        // icon. For anything else the icon is the lowercased extension without its
                        // dot: "Report.PDF" gives ".pdf" and then "pdf", and a name with no
                        // extension gives "".
                        if (dr["FFID"].ToString().StartsWith("FD"))
                        {
                            FileFolder.Icon = dr["ICONID"].ToString();
                        }
                        else
                        {
                            string strExt = Path.GetExtension(dr["FNAME"].ToString().ToLower());
                            if (strExt == "")
                            {
                                FileFolder.Icon = "";
                            }
                            else
                            {
                                FileFolder.Icon = strExt.Substring(1);
                            }
                        }
                        FileFolder.ModifiedDate = dr["MDDATE"].ToString();
                        FileFolder.ProfileID = dr["PROFID"].ToString();
                        FileFolder.ProfTId = dr["PFID"].ToString();
                        FileFolder.SecID = dr["SEID"].ToString();
                        FileFolder.FileSize = dr["FSIZE"].ToString();
                        FileFolder.Favorite = dr["FAVOURITE"].ToString();
                        FileFolder.VersionOwnerName = dr["VONAME"].ToString();
                        objMobileDeptFolFile.Add(FileFolder);

                    }
                    // Success is reported whenever table 0 had rows, even if every row was
                    // filtered out; Detail is then an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    objFileFolders.Detail = objMobileDeptFolFile;

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    objFileFolders.Result = getAllResponse(arrResponse);
                }
                return objFileFolders;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                // This runs on every return path, including the early validation failures, so each
                // response gets the requested format.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the token user's undelivered workflow events, those with status 'N' and type
        /// WFTASKS, WFOVERDUE or WFOTHERS, in EVENTID order. Each returned event is set to 'S' so
        /// later calls do not repeat it.
        /// </summary>
        public Eventnotification DV_EventNotification(string TokenID, string User, string LastEventId)
        {
            Eventnotification objEventnotification = new Eventnotification();
            DataSet ds = new DataSet();
            ArrayList arrSID = new ArrayList();
            string userid = "";
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objEventnotification.Result = getAllResponse(arrResponse);
                    return objEventnotification;
                }
                userid = GetUserID(TokenID);
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                string sqlQry = "";
                // Single quotes are doubled so the ID can sit inside a SQL string literal; a null
                // ID becomes an empty string.
                string safeUserId = (userid ?? "").Replace("'", "''");
                // Without LastEventId every pending event is returned. With it, only higher IDs
                // come back: "40" yields events from 41 upward. A non-numeric value makes
                // Convert.ToInt64 throw, and the outer catch reports it.
                if (string.IsNullOrEmpty(LastEventId))
                {
                    sqlQry = string.Format("SELECT * FROM EVENTNOTIFICATION WHERE EVENTSTATUS='N' AND USERID='{0}' AND(EVENTTYPE='WFTASKS' OR EVENTTYPE='WFOVERDUE' OR EVENTTYPE='WFOTHERS') ORDER BY EVENTID", safeUserId);
                }
                else
                {
                    sqlQry = string.Format("SELECT * FROM EVENTNOTIFICATION WHERE EVENTSTATUS='N' AND USERID='{0}' AND EVENTID>{1}  AND( EVENTTYPE='WFTASKS' OR EVENTTYPE='WFOVERDUE' OR EVENTTYPE='WFOTHERS' ) ORDER BY EVENTID", safeUserId, Convert.ToInt64(LastEventId));
                }
                DataTable dtSec = new DataTable();
                dtSec = DB.cmdDataTable(sqlQry);
                ds.Tables.Add(dtSec);
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<EventnotificationList> objEventnotificationList = new List<EventnotificationList>();
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        EventnotificationList List = new EventnotificationList();
                        DataRow dr = ds.Tables[0].Rows[i];
                        List.EventID = dr["EVENTID"].ToString();
                        List.REFID = dr["REFID"].ToString();
                        List.EventStatus = dr["EVENTSTATUS"].ToString();
                        List.EventType = dr["EVENTTYPE"].ToString();
                        List.EventTime = dr["EVENTTIME"].ToString();
                        List.Title = dr["EVENTTITLE"].ToString();
                        List.Content = dr["EVENTCONTENT"].ToString();
                        objEventnotificationList.Add(List);
                        // Each event is marked sent right after it is mapped, on the same open
                        // connection. If a later update throws, the events already marked stay 'S'
                        // while the response carries the exception message.
                        DB.cmdExecuteNonQuery(string.Format("UPDATE EVENTNOTIFICATION SET EVENTSTATUS='S' WHERE EVENTID={0} AND USERID='{1}'", dr["EVENTID"].ToString(), safeUserId), null, null, null, null);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objEventnotification.Result = getAllResponse(arrResponse);
                    objEventnotification.Detail = objEventnotificationList;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Notification");
                    objEventnotification.Result = getAllResponse(arrResponse);
                }
                }
                finally
                {
                    DB.closeConnection();
                }
                return objEventnotification;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objEventnotification.Result = getAllResponse(arrResponse);
                return objEventnotification;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the ID of an active user (DELFLAG=1) whose full name matches. Otherwise it
        /// returns the ID of a group with that name, and "-1" when neither exists. Only the first
        /// row of each query is used. Exceptions reach the caller after the finally closes the
        /// connection.
        /// </summary>
        private string GetUseridfromName(string username)
        {
            DB = new DBOperation.clsSQLDBOperation(connStr);
            DB.OpenConnection();
            try
            {
                string sqlstr = "SELECT USERID FROM USERMASTER WHERE FULLNAME='" + username.Replace("'", "''") + "' AND DELFLAG=1";
                System.Data.DataTable dt = DB.cmdDataTable(sqlstr);
                if (dt.Rows.Count > 0)
                {
                    return dt.Rows[0][0].ToString();
                }
                sqlstr = "SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + username.Replace("'", "''") + "'";
                dt = DB.cmdDataTable(sqlstr);
                if (dt.Rows.Count > 0)
                {
                    return dt.Rows[0][0].ToString();
                }
                return "-1";
            }
            finally
            {
                DB.closeConnection();
            }
        }

        /// <summary>
        /// Fills indexid and strdatatype from the property with this name through the ref
        /// parameters. Both become "-1" when no property matches.
        /// </summary>
        private void GetIndexDataFromName(string indexname, ref string indexid, ref string strdatatype)
        {
            DB = new DBOperation.clsSQLDBOperation(connStr);
            DB.OpenConnection();
            try
            {
                string sqlstr = "SELECT PROPERTYID, DATATYPE FROM PROPERTIES WHERE PROPERTYNAME='" + indexname.Replace("'", "''") + "'";
                System.Data.DataTable dt = DB.cmdDataTable(sqlstr);
                if (dt.Rows.Count > 0)
                {
                    indexid = dt.Rows[0]["PROPERTYID"].ToString();
                    strdatatype = dt.Rows[0]["DATATYPE"].ToString();

                }
                else
                {
                    indexid = "-1";
                    strdatatype = "-1";
                }
            }
            finally
            {
                DB.closeConnection();
            }
        }

        /// <summary>
        /// Maps the caller's name and value lists onto the four fixed procedure parameters FLAG,
        /// FFID, PFID and UID; any parameter left unmatched stays DBNull. A returnType of "DT"
        /// yields a DataTable and any other value a DataSet. On an exception the connection is
        /// closed and the initial plain object is returned, so callers must check the result's
        /// type.
        /// </summary>
        public object ExecuteStoreProcedureDV_Mobile_All(ArrayList arrParameter, ArrayList arrayValue = null, string returnType = "DT")
        {
            object objResult = new object();
            try
            {
                ArrayList key = new ArrayList();
                ArrayList Values = new ArrayList();

                key.Add("FLAG");
                key.Add("FFID");
                key.Add("PFID");
                key.Add("UID");
                Values.Add(DBNull.Value);
                Values.Add(DBNull.Value);
                Values.Add(DBNull.Value);
                Values.Add(DBNull.Value);

                for (int i = 0; i < key.Count; i++)
                {
                    for (int j = 0; j < arrParameter.Count; j++)
                    {
                        // ArrayList elements are compared as objects, so == here is reference
                        // equality. A name matches only when it is the same string instance as the
                        // key, as identical literals interned by the runtime are.
                        if (arrParameter[j] == key[i])
                        {
                            // A match with a null arrayValue or a null value throws, and the catch
                            // below handles it.
                            Values[i] = arrayValue[j].ToString();
                            break;
                        }
                    }
                }
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                if (returnType == "DT")
                {
                    objResult = DB.storeProcedureDataTable("DV_MOBILE_GETALL", key, Values, null);

                }
                else
                {
                    objResult = DB.storeProcedureDataset("DV_MOBILE_GETALL", key, Values, null, null, null, null);

                }
                // The close is not in a finally, so the catch closes the connection itself when DB
                // was created.
                DB.closeConnection();
                return objResult;

            }
            catch (Exception)
            {
                if (DB != null) DB.closeConnection();
                return objResult;
            }
        }
        #endregion

        #region Cache


        /// <summary>
        /// Records on the shared itemRemoved and reason fields that a cache entry was removed and
        /// why. cacheExist registers it on every refresh.
        /// </summary>
        public void RemovedCallback(string k, Object v, CacheItemRemovedReason r)
        {
            itemRemoved = true;
            reason = r;
        }

        /// <summary>
        /// Returns true when the token has a cache entry and re-inserts that entry with an absolute
        /// expiry of now plus APISessionTimeout minutes in UTC. Every valid call therefore extends
        /// the session: with a timeout of 20, a call at 10:00 moves expiry to 10:20. Any exception,
        /// for example a non-numeric setting or a cached value that is not LoginDetails, makes the
        /// token count as invalid.
        /// </summary>
        public Boolean cacheExist(string key)
        {
            CacheItemRemovedCallback onRemove = null;
            try
            {
                if (System.Web.HttpRuntime.Cache.Get(key) == null)
                    return false;
                else
                {
                    // The whole cache is enumerated to find the entry by key so it can be
                    // re-inserted with the removal callback.
                    foreach (DictionaryEntry ce in System.Web.HttpRuntime.Cache)
                    {
                        if (ce.Key.ToString() == key.ToString())
                        {
                            LoginDetails oLog = (LoginDetails)ce.Value;
                            onRemove = new CacheItemRemovedCallback(RemovedCallback);
                            System.Web.HttpRuntime.Cache.Insert(key, oLog, null, DateTime.UtcNow.AddMinutes(Convert.ToInt16(System.Configuration.ConfigurationManager.AppSettings["APISessionTimeout"])), System.Web.Caching.Cache.NoSlidingExpiration, CacheItemPriority.High, onRemove);
                        }
                    }
                    return true;
                }
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns true when the string form of the value cached under key equals TokenID. A
        /// missing key throws inside the try and yields false.
        /// </summary>
        public Boolean validTokenID(string key, string TokenID)
        {
            try
            {
                if (System.Web.HttpRuntime.Cache[key].ToString() == TokenID)
                    return true;
                else
                    return false;
            }
            catch (Exception ex)
            {
                return false;
            }
        }
        #endregion

        #region Helper Methods


        /// <summary>
        /// Returns true when StrValue contains any character of Pattern, read as a regex character
        /// class. It also rewrites StrValue through ref, turning characters 0-31, 127 and 160 into
        /// spaces and trimming. Three cases return true at once without that rewrite: "]" in both
        /// strings, "+" in both, or StrValue starting or ending with ".". A null input ends in the
        /// catch and returns false.
        /// </summary>
        public static Boolean Checkstring(ref String StrValue, string Pattern)
        {
            Boolean isvalid = false;
            try
            {
                if (StrValue.Contains("]") && Pattern.Contains("]"))
                    return true;
                else if (StrValue.Contains("+") && Pattern.Contains("+"))
                    return true;
                else if (StrValue.StartsWith(".") | StrValue.EndsWith("."))
                    return true;
                else
                {
                    // Before Pattern is wrapped in brackets, "]" and "+" are removed, the
                    // backslash is doubled, and parentheses, braces, caret and quote are doubled.
                    // For example "#(" becomes "#((" and then "([#((])", which matches any '#' or
                    // '('.
                    Pattern = Pattern.Replace("]", "");
                    Pattern = Pattern.Replace("\\", "\\\\");
                    Pattern = Pattern.Replace(")", "))");
                    Pattern = Pattern.Replace("(", "((");
                    Pattern = Pattern.Replace("{", "{{");
                    Pattern = Pattern.Replace("}", "}}");
                    Pattern = Pattern.Replace("^", "^^");
                    Pattern = Pattern.Replace("+", "");
                    Pattern = Pattern.Replace("\"", "\"\"");
                }
                Pattern = "([" + Pattern + "])";
                if (System.Text.RegularExpressions.Regex.Match(StrValue, Pattern).Success)
                {
                    isvalid = true;
                }
                else
                {
                    isvalid = false;
                }
                // An empty StrValue skips the rewrite, and its regex match has already failed, so
                // the result is false.
                if (StrValue != "")
                {
                    for (short intcnt = 0; intcnt <= 31; intcnt++)
                        StrValue = StrValue.Replace(((char)intcnt).ToString(), " ");
                    StrValue = StrValue.Replace(((char)127).ToString(), " ");
                    StrValue = StrValue.Replace(((char)160).ToString(), " ");
                    StrValue = StrValue.Trim();
                }
                return isvalid;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Renders a WT x HT PNG thumbnail with a transparent background from the bytes in the
        /// bytContent field, which must be set before calling. For a PDF the page intCurrPage is
        /// used; other files are loaded as an image. intPageCount receives the page count only when
        /// a thumbnail is made. The method returns null when creation fails or an exception occurs.
        /// </summary>
        public byte[] CreateThumbnailNew(String fExtension, int WT, int HT, ref int intPageCount, int intCurrPage)
        {
            GdPicture10.GdPictureImaging oImage = new GdPicture10.GdPictureImaging();
            GdPicture10.GdPicturePDF oPDF = new GdPicture10.GdPicturePDF();
            int intimageID = 0;
            int intThumbnailID = 0;

            MemoryStream msTmp = new MemoryStream();
            byte[] arrByte = null;
            try
            {
                // The license is registered on the manager and both GdPicture objects before any
                // document is loaded.
                GdPicture10.LicenseManager oLicenseManager = new GdPicture10.LicenseManager();
                oLicenseManager.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY");
                oImage.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
                oPDF.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");

                #region "Create Thumbnail"
                //Create Thumbnail
                if (fExtension.ToUpper(Ci) == ".PDF")
                {
                    Stream MyStream = new MemoryStream(bytContent);
                    oPDF.LoadFromStream(MyStream);
                    oPDF.SelectPage(intCurrPage);

                    // GdPicture returns image IDs, and 0 means no image was produced, so the PNG
                    // step is skipped and the result stays null.
                    intThumbnailID = oPDF.GetPageThumbnail(WT, HT, Color.Transparent);

                    if (intThumbnailID != 0)
                    {

                        //Create Thumbnail
                        System.Drawing.Bitmap oBitmap = new System.Drawing.Bitmap(oImage.GetBitmapFromGdPictureImage(intThumbnailID));
                        oBitmap.Save(msTmp, System.Drawing.Imaging.ImageFormat.Png);
                        // The stream is rewound so Read copies the whole PNG from the start into
                        // an array of its exact length.
                        msTmp.Position = 0;
                        arrByte = new byte[msTmp.Length];
                        msTmp.Read(arrByte, 0, Convert.ToInt32(msTmp.Length));
                        msTmp.Close();
                        msTmp.Dispose();
                        oBitmap.Dispose();

                        //Get page cout
                        intPageCount = oPDF.GetPageCount();

                    }
                    // The thumbnail ID is released and the PDF closed whether or not a thumbnail
                    // was made.
                    oImage.ReleaseGdPictureImage(intThumbnailID);

                    oPDF.CloseDocument();

                }
                else
                {
                    // For a non-PDF file the page count is read from the source image when the
                    // extension is TIFF or TIF, and set to 1 for any other type.
                    intimageID = oImage.CreateGdPictureImageFromByteArray(bytContent);

                    if (intimageID != 0)
                    {
                        intThumbnailID = oImage.CreateThumbnailHQ(intimageID, WT, HT, Color.Transparent);
                    }

                    if (intThumbnailID != 0)
                    {

                        //Create Thumbnail
                        System.Drawing.Bitmap oBitmap = new System.Drawing.Bitmap(oImage.GetBitmapFromGdPictureImage(intThumbnailID));
                        oBitmap.Save(msTmp, System.Drawing.Imaging.ImageFormat.Png);
                        msTmp.Position = 0;
                        arrByte = new byte[msTmp.Length];
                        msTmp.Read(arrByte, 0, Convert.ToInt32(msTmp.Length));
                        msTmp.Close();
                        msTmp.Dispose();
                        oBitmap.Dispose();


                        //Get page cout
                        if (fExtension.ToUpper(Ci) == ".TIFF" || fExtension.ToUpper(Ci) == ".TIF")
                        {
                            intPageCount = oImage.TiffGetPageCount(intimageID);
                        }

                        else
                        {
                            intPageCount = 1;
                        }


                    }

                    oImage.ReleaseGdPictureImage(intThumbnailID);
                    oImage.ReleaseGdPictureImage(intimageID);


                    oPDF.CloseDocument();
                }

                #endregion
                return arrByte;
            }
            catch (Exception)
            {
                return null;
            }
            finally
            {
                // oImage is disposed on every path, including the null return from the catch.
                oImage.Dispose();
            }
        }

        /// <summary>
        /// Fills the shared arrExtension list on the first call only, then tests the extension with
        /// dots removed and upper-cased. ".jpg" becomes "JPG" and returns true. A null extension
        /// throws and returns false.
        /// </summary>
        public bool CanOpenbyGDPictureViewer(String Extn)
        {
            try
            {
                if (arrExtension.Count == 0)
                {
                    string[] arrExt = { "TIFF", "TIF", "PDF", "GIF", "JPG", "JPEG", "JPE", "PNG", "WMF", "BMP", "WBMP", "ICO", "CUR", "JBG", "DDS", "KOA", "PCX", "PNM", "HDR", "JNG", "EXR", "DDS", "PPM", "SGI", "PBM", "PGM", "PFM", "XBM", "XPM", "IFF" };
                    arrExtension.AddRange(arrExt);
                }
                Extn = Extn.Replace(".", "");
                if (arrExtension.Contains(Extn.ToUpper(Ci)))
                    return true;
                else
                    return false;

            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns the LoginDetails cached under the token, or null when none is found or an error
        /// occurs. Unlike cacheExist, it does not extend the expiry.
        /// </summary>
        public LoginDetails GetLoginDetail(string TokenKey)
        {
            LoginDetails objLogin = null;
            try
            {
                if (System.Web.HttpRuntime.Cache.Get(TokenKey) == null)
                    return null;
                else
                {
                    foreach (DictionaryEntry ce in System.Web.HttpRuntime.Cache)
                    {
                        if (ce.Key.ToString() == TokenKey.ToString())
                        {
                            objLogin = (LoginDetails)ce.Value;
                            return objLogin;
                        }
                    }
                    return objLogin;
                }
            }
            catch (Exception ex)
            {
                return objLogin;
            }
        }


        #region Response

        /// <summary>
        /// Element 0 becomes status_code and element 1 the message. A list with fewer than two
        /// items throws, and the result becomes status "1" with the exception text.
        /// </summary>
        public Response getAllResponse(ArrayList arrResVal)
        {
            try
            {
                Response response = new Response();
                response.status_code = arrResVal[0].ToString();
                response.res = arrResVal[1].ToString();
                return response;

            }
            catch (Exception ex)
            {
                Response response = new Response();
                response.status_code = "1";
                response.res = common_exception_msg + ex.Message;
                return response;
            }
        }
        /// <summary>
        /// The format comes from the ResponseFormat field, which the operations assign just before
        /// calling. "json" in any case gives Json; anything else, including empty, gives Xml.
        /// </summary>
        public WebMessageFormat getReturnResponse(string Format)
        {
            try
            {
                if (!string.IsNullOrEmpty(ResponseFormat))
                {
                    if (ResponseFormat.ToUpper() == "XML")
                    {
                        return WebMessageFormat.Xml;
                    }
                    else if (ResponseFormat.ToUpper() == "JSON")
                    {
                        return WebMessageFormat.Json;

                    }
                    else
                        return WebMessageFormat.Xml;
                }
                else
                    return WebMessageFormat.Xml;
            }
            catch (Exception ex)
            {
                return WebMessageFormat.Xml;
            }
        }
        #endregion

        /// <summary>
        /// Returns null when the token is not cached or an error occurs, and "" when the
        /// enumeration finds no entry with a matching key. Otherwise it returns the UserId of the
        /// cached LoginDetails.
        /// </summary>
        public string GetUserID(string TokenKey)
        {
            try
            {
                if (System.Web.HttpRuntime.Cache.Get(TokenKey) == null)
                    return null;
                else
                {
                    foreach (DictionaryEntry ce in System.Web.HttpRuntime.Cache)
                    {
                        if (ce.Key.ToString() == TokenKey.ToString())
                        {
                            LoginDetails oLog = (LoginDetails)ce.Value;
                            return oLog.UserId;
                        }
                    }
                    return "";
                }
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        #endregion
    }
}
