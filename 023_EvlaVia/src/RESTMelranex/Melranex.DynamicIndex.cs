/*
 * Turns a property's dynamic tag template into a value chosen by its data type. Text templates
 * have user and current date/time placeholders substituted. Numeric templates subtract or add two
 * numbers, and the rebuilt template is written back to the PROPERTIES table. Date templates shift
 * today's date by a number of days. A wrong part count, an unknown operator code, an unmatched
 * type or any exception all give an empty string.
 */
using System;
using DBOperation;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.ServiceModel.Activation;
using System.ServiceModel.Channels;
using DevExpress.XtraEditors;
using Newtonsoft.Json;
using System.Web;
using EvlaVia;
using System.Windows.Forms;
using System.Web.Configuration;
using System.Security.Claims;
using System.Data.SqlClient;
using System.IdentityModel.Tokens;
using System.Linq;

using System.Net.NetworkInformation;
using Svg;
using System.Drawing.Imaging;
using System.Collections.Generic;
using System.Web.ModelBinding;
using Microsoft.CSharp;
using System.CodeDom.Compiler;

using System.Management;

using System.Data.OleDb;
using System.Xml.Serialization;
using System.Web.ApplicationServices;
using System.Web.UI;
using ListItem = System.Collections.Generic.List<string>;
using System.DirectoryServices;
using Microsoft.Win32;
using System.Net.Http;
using System.Collections.Concurrent;
using DevExpress.Pdf;
using Resources;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow,IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// The data type is compared after trimming but with exact case, so "text" matches nothing
        /// and gives "". Only the Numeric branch uses propid, and only the Text branch reads ld.
        /// </summary>
        public string Evaluate_Dynamic_Index(string strDynamic_tags, string strdatatype, string propid, LoginDetails ld)
        {
            try
            {
                // A null strdatatype or strDynamic_tags throws here or in the branch below; the
                // catch block turns that into "".
                if (strdatatype.Trim() == "Text")
                {
                    #region User handling
                    string strText = strDynamic_tags;
                    if (strText.Contains(Resource.Dynamic_username))
                    {
                        // Replace runs on the text left by the previous step, so each substitution
                        // sees the results of the earlier ones.
                        strText = strText.Replace(Resource.Dynamic_username, ld.UserName);
                    }
                    if (strText.Contains(Resource.Dynamic_Emaild))
                    {
                        strText = strText.Replace(Resource.Dynamic_Emaild, ld.EmailID);
                    }
                    #endregion
                    #region Date Handling
                    // Placeholders are replaced one after another in this fixed order. If one
                    // placeholder's text also appears inside another's, the one checked first wins
                    // and breaks the later match. Each DateTime.Now call reads the local clock
                    // separately, so parts can disagree if a second or day boundary passes midway.
                    if (strText.Contains(Resource.DateFormat_DD))
                    {
                        strText = strText.Replace(Resource.DateFormat_DD, System.DateTime.Now.ToString("dd"));
                    }
                    if (strText.Contains(Resource.DateFormat_YY))
                    {
                        strText = strText.Replace(Resource.DateFormat_YY, System.DateTime.Now.ToString("yy"));
                    }
                    if (strText.Contains(Resource.DateFormat_DDD))
                    {
                        // "ddd" gives the abbreviated day name and "MMM" the abbreviated month
                        // name, both in the current culture.
                        strText = strText.Replace(Resource.DateFormat_DDD, System.DateTime.Now.ToString("ddd"));
                    }



                    if (strText.Contains(Resource.DateFormat_DDMMYYYY))
                    {
                        strText = strText.Replace(Resource.DateFormat_DDMMYYYY, System.DateTime.Now.ToString("ddMMyyyy"));
                    }
                    if (strText.Contains(Resource.DateFormat_MMDDYYYY))
                    {
                        strText = strText.Replace(Resource.DateFormat_MMDDYYYY, System.DateTime.Now.ToString("MMddyyyy"));
                    }
                    if (strText.Contains(Resource.DateFormat_YYYYMMDD))
                    {
                        strText = strText.Replace(Resource.DateFormat_YYYYMMDD, System.DateTime.Now.ToString("yyyyMMdd"));
                    }





                    if (strText.Contains(Resource.DateFormat_MM))
                    {
                        strText = strText.Replace(Resource.DateFormat_MM, System.DateTime.Now.ToString("MM"));
                    }
                    if (strText.Contains(Resource.DateFormat_MMM))
                    {
                        strText = strText.Replace(Resource.DateFormat_MMM, System.DateTime.Now.ToString("MMM"));
                    }
                    if (strText.Contains(Resource.DateFormat_YYYY))
                    {
                        strText = strText.Replace(Resource.DateFormat_YYYY, System.DateTime.Now.ToString("yyyy"));
                    }
                    if (strText.Contains(Resource.DateFormat_HHmmss))
                    {
                        strText = strText.Replace(Resource.DateFormat_HHmmss, System.DateTime.Now.ToString("HHmmss"));
                    }
                    // This is 12-hour time with the AM/PM designator, for example "031502PM".
                    if (strText.Contains(Resource.DateFormat_hhmmsstt))
                    {
                        strText = strText.Replace(Resource.DateFormat_hhmmsstt, System.DateTime.Now.ToString("hhmmsstt"));
                    }
                    if (strText.Contains(Resource.DateFormat_HH))
                    {
                        strText = strText.Replace(Resource.DateFormat_HH, System.DateTime.Now.ToString("HH"));
                    }
                    if (strText.Contains(Resource.DateFormat_hh1))
                    {
                        strText = strText.Replace(Resource.DateFormat_hh1, System.DateTime.Now.ToString("hh"));
                    }
                    if (strText.Contains(Resource.DateFormat_ss))
                    {
                        strText = strText.Replace(Resource.DateFormat_ss, System.DateTime.Now.ToString("ss"));
                    }
                    if (strText.Contains(Resource.DateFormat_tt))
                    {
                        strText = strText.Replace(Resource.DateFormat_tt, System.DateTime.Now.ToString("tt"));
                    }
                    #endregion
                    return strText;
                }
                else if (strdatatype.Trim() == "Numeric")
                {
                    // StringSplitOptions.None keeps empty parts, so the count check below is
                    // exact. Four parts are needed: a leading value kept as is, an operator code,
                    // a first number and a second number.
                    string[] values = strDynamic_tags.Split(new string[] { strProfile_Sep }, StringSplitOptions.None);
                    if (values.Count() == 4)
                    {
                        double db1 = Convert.ToDouble(values[2]);
                        double db2 = Convert.ToDouble(values[3]);
                        if (values[1] == "0")
                        {
                            // Code "0" subtracts the third part from the fourth. For example,
                            // parts "A", "0", "5", "12" give 7, and the stored template becomes
                            // "A♠0♠5♠7", with the result replacing the fourth part.
                            string strDiff = (db2 - db1).ToString();
                            string json = values[0] + "♠" + values[1] + "♠" + values[2] + "♠" + strDiff;
                            clsSQLDBOperation cls = new clsSQLDBOperation(Common.GetConnStr());
                            cls.OpenConnection();
                            // Single quotes are doubled inside the SQL literals, and a null propid
                            // becomes an empty id.
                            cls.cmdExecuteNonQuery("UPDATE PROPERTIES SET DYNAMIC_TAGS=N'" + json.Replace("'", "''") + "' WHERE PROPERTYID='" + (propid ?? "").Replace("'", "''") + "'", null, null, null, null);
                            cls.closeConnection();
                            // The result comes first, then the rebuilt template, for example
                            // "7♠A♠0♠5♠7", so a caller can split off the value and keep the new
                            // template.
                            return strDiff + "♠" + json;
                        }
                        else if (values[1] == "1")
                        {
                            // Code "1" adds the two numbers. With "A", "1", "5", "12" this gives
                            // 17 and stores "A♠1♠5♠17".
                            string strDiff = (db2 + db1).ToString();
                            string json = values[0] + "♠" + values[1] + "♠" + values[2] + "♠" + strDiff;
                            clsSQLDBOperation cls = new clsSQLDBOperation(Common.GetConnStr());
                            cls.OpenConnection();
                            cls.cmdExecuteNonQuery("UPDATE PROPERTIES SET DYNAMIC_TAGS=N'" + json.Replace("'", "''") + "' WHERE PROPERTYID='" + (propid ?? "").Replace("'", "''") + "'", null, null, null, null);
                            cls.closeConnection();
                            return strDiff + "♠" + json;
                        }
                        else
                            return "";
                    }
                    else
                    {
                        return "";
                    }
                }
                else if (strdatatype.Trim() == "Date")
                {
                    // Exactly two parts are needed: a direction code and a day count, which may be
                    // fractional.
                    string[] values = strDynamic_tags.Split(new string[] { strProfile_Sep }, StringSplitOptions.None);
                    if (values.Count() == 2)
                    {
                        double db1 = Convert.ToDouble(values[1]);
                        if (values[0] == "0")
                        {

                            // Code "0" negates the count, so "0" and "3" give the date three days
                            // before today.
                            db1 = -1 * db1;

                            // ToShortDateString formats the date in the current culture's short
                            // date pattern.
                            return System.DateTime.Now.AddDays(db1).ToShortDateString();
                        }
                        else if (values[0] == "1")
                        {

                            // Code "1" moves forward, so "1" and "3" give the date three days
                            // after today.
                            return System.DateTime.Now.AddDays(db1).ToShortDateString();
                        }
                        else
                            return "";
                    }
                    else
                    {
                        return "";
                    }
                }
                else
                    return "";
            }
            catch (Exception ex)
            {
                // The full exception text is logged, then shown. The method returns "", the same
                // as for unsupported input, so the caller can't tell a failure from an unsupported
                // input.
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
                return "";
            }
        }

    }
}
