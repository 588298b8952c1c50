/*
 * Loads the current user's email alert settings for one file or folder ID by joining
 * EMAILALERTSETTINGS with EMAILALERTFREQUENCY on EMAILALERTID. Fill_Alert builds the SQL text by
 * concatenation, first passing both the user ID from clsAppSetting.ApplicationSetting and the
 * given ID through SqlQuote.
 */
using System;
using System.Data;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using DBOperation;

namespace EvlaVia
{
    public class ClsAlert
    {
        private clsSQLDBOperation DB;
        public DataTable Fill_Alert(string FFID)
        {
            DataTable dtResult = new DataTable();
            try
            {

                // Each call opens a new connection, and the finally block closes it.
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                string strSqlQuery = @"SELECT ALERTFLG,EMAILALERTSETTINGS.EMAILALERTID,EMAILALERTNAME,FREQUENCYTYPE,FREQUENCYDAY,FREQUENCYTIME,APPLYSUBFDFLG,USEREMAIL FROM EMAILALERTSETTINGS,EMAILALERTFREQUENCY 
 WHERE EMAILALERTSETTINGS.EMAILALERTID=EMAILALERTFREQUENCY.EMAILALERTID 
 AND EMAILALERTSETTINGS.USERID= '" + SqlQuote(clsAppSetting.ApplicationSetting.UserID) + "' AND FILEFOLDERID= '" + SqlQuote(FFID) + "'";


                dtResult = DB.cmdDataTable(strSqlQuery);
                return dtResult;

            }
            catch (Exception ex)
            {
                // Errors are shown through Common.Error_Display, and the table is returned instead
                // of an exception being thrown.
                Common.Error_Display(ex);
                return dtResult;
            }
            finally
            {
                dtResult.Dispose();
                DB.closeConnection();
            }
        }

        /// <summary>
        /// Doubles each single quote so the value stays inside its quoted SQL literal; for example,
        /// a'b becomes a''b. A null input is returned as null.
        /// </summary>
        private static string SqlQuote(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
