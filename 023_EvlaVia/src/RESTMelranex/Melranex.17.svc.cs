/*
 * Declares the shared per-instance state of the Melranex service class, which implements the
 * authentication, user, file, folder, search, import, download, delete, workflow and profile
 * contracts, and adds the license-count checks. ALLCOUNT reads user limits from clsSocket into
 * fields and clears some limits depending on the key counts. noReadOnlyUserCreated and
 * noUserCreated count active USERMASTER rows through DB. All three pass failures to
 * Common.Error_Display instead of throwing. The ArrayList fields and ResponseFormat hold
 * request-building state for the operations, and two static fields are shared by all instances.
 */
using System;
using System.Linq;
using EvlaVia;
using System.Security.Cryptography;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Runtime.Serialization.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections;
using System.Data.SqlClient;
using System.Web;

using ICSharpCode.SharpZipLib.Core;
using ICSharpCode.SharpZipLib.Zip;
using JalraVex.MelranexWorkflow;
using JalraVex;

using System.ServiceModel;
using System.ServiceModel.Channels;

using System.ServiceModel.Web;


using TwoFactorAuthNet;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region "Declarations"
        public string strProfile_Sep = "♠";
        /// <summary>
        /// Read for each new instance, because field initializers run before the constructor body.
        /// </summary>
        public string connStr = Common.GetConnStr();
        #region "Messages"
        /// <summary>
        /// Fixed response texts; common_exception_msg ends with a colon and a space, ready for
        /// error text to follow it.
        /// </summary>
        public string InvalidTokenResponse = "Invalid TokenID";
        public string common_exception_msg = "The following error was returned: ";
        public string common_success_msg = "Operation Successful";
        public string blnak_data_msg = "No data to return";
        public string common_security_msg = "Insufficient privileges to perform the requested operation";
        #endregion
        #region "VersionInformation"
        private string webVersion = "19.0";
        #endregion
        /// <summary>
        /// The true argument lets the host's user overrides of the en-US settings apply; Ci below
        /// is built the same way.
        /// </summary>
        System.Globalization.CultureInfo Cl_En = new System.Globalization.CultureInfo("en-US", true);

        #region "License Control for Clients (KeyCount)"

        /// <summary>
        /// Parses the comma-separated reply of GETALLUSERCOUNT by position: field 1 is a boolean
        /// and fields 2 to 7 are integers. A reply with fewer than eight fields, or with a field
        /// that does not parse, throws and is reported through Common.Error_Display. Fields
        /// assigned before the failing one keep their new values.
        /// </summary>
        public void ALLCOUNT()
        {
            try
            {
                string[] Result = clsSocket.GETALLUSERCOUNT().Split(',');
                dv_blnTrail = Convert.ToBoolean(Result[1]);
                // The parsed flag is inverted, so a reply of False at field 1 leaves dv_blnTrail
                // true, and then none of the three resets below run.
                dv_blnTrail = !dv_blnTrail;
                str_NoOfUsers = Convert.ToInt32(Result[2]);
                str_NoOfReadOnlyuser = Convert.ToInt32(Result[3]);
                str_NoOfExtUsers = Convert.ToInt32(Result[4]);
                KeyCount = Convert.ToInt32(Result[5]);
                RKeyCount = Convert.ToInt32(Result[6]);
                EKeyCount = Convert.ToInt32(Result[7]);
                str_NoOfConUsers = clsSocket.USERKEYCOUNTINFO();
                
                // The resets apply only when dv_blnTrail is false: a KeyCount of 0 clears
                // str_NoOfUsers, while the read-only and external limits are cleared when their
                // key counts equal 1.
                if (KeyCount == 0 && dv_blnTrail != true)
                {
                    str_NoOfUsers = 0;
                }

                if (RKeyCount == 1 && dv_blnTrail != true)
                {
                    str_NoOfReadOnlyuser = 0;
                }

                if (EKeyCount == 1 && dv_blnTrail != true)
                {
                    str_NoOfExtUsers = 0;
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Counts USERMASTER rows with DELFLAG '1' and READONLYUSER 'True'. The unboxing cast needs
        /// the scalar to be an Int32, which COUNT yields. Any error returns 0, the same value as no
        /// rows.
        /// </summary>
        protected int noReadOnlyUserCreated()
        {
            try
            {
                return (Int32)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'True'", false);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

            return 0;
        }
        protected int noUserCreated()
        {
            try
            {
                int count;
                //Count from the column exists in the table
                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", false)) == 0)
                {
                    count = (Int32)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", false);
                }
                else
                {
                    count = (Int32)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 0 AND READONLYUSER = 'False'", false);
                }
                
                return count;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

            return 0;
        }
        #endregion

        #region "Variables for Response Format and Pagination"
        /// <summary>
        /// These lists are per instance, so whatever one operation adds to them is still there for
        /// later calls on the same instance.
        /// </summary>
        System.Globalization.CultureInfo Ci = new System.Globalization.CultureInfo("en-US", true);
        System.Collections.ArrayList arrParam = new System.Collections.ArrayList();
        System.Collections.ArrayList arrValue = new System.Collections.ArrayList();
        System.Collections.ArrayList arrType = new System.Collections.ArrayList();
        System.Collections.ArrayList arrReturn = new System.Collections.ArrayList();
        System.Collections.ArrayList arrDbType = new System.Collections.ArrayList();
        System.Collections.ArrayList arrSize = new System.Collections.ArrayList();
        private string ResponseFormat = "XML";
        public int CONSTWIDTH = 170, CONSTHEIGHT = 220;

        System.Collections.ArrayList arrResponse = new System.Collections.ArrayList();
        #endregion
        #endregion
        #region "MELRANEX SERVICE TOP Actions"
        public Melranex()
        {
        }
        #endregion
        #region "Private Methods & Constructor"
        /// <summary>
        /// Static, so shared by every Melranex instance and every request in the application domain
        /// rather than reset per call.
        /// </summary>
        static System.Collections.ArrayList arrExtension = new System.Collections.ArrayList();
        static bool itemRemoved = false;
        #endregion
    }

    /// <summary>
    /// Plain holder for a user's name, ID and email address, with no serialization attributes.
    /// </summary>
    public class LoginDetails
    {
        public string UserName { get; set; }
        public string UserId { get; set; }
        public string EmailID { get; set; }
    }
}
