/*
 * Reads and writes the free-text NOTES of a file row in CONTAINER or a folder row in
 * FOLDERSTRUCTURE. The table is chosen by whether the ID contains "FL". Each call opens its own
 * connection and closes it in finally.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Web;

using Resources;

namespace EvlaVia
{
    public class ClsDocumentNotes
    {
        #region GLOBALDECLARATION

        public System.Globalization.CultureInfo cl = new System.Globalization.CultureInfo("en-US", true);

        #endregion

        #region DOCUMENTS NOTES
        /*------------------------ This function is to get note(s) data -----------------------*/
        public string GetDocumentNotes(String FileFolderID)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            String strRes = "";

            try
            {
                String strSql = "";

                // Contains matches "FL" anywhere in the ID, not only at the start. Any such ID is
                // read from CONTAINER.
                if (FileFolderID.Contains("FL"))
                {
                    strSql = String.Format("SELECT ISNULL(NOTES,'') FROM CONTAINER WHERE FILEID='{0}'", FileFolderID.Replace("'", "''"));
                }
                else
                {
                    strSql = String.Format("SELECT ISNULL(NOTES,'') FROM FOLDERSTRUCTURE WHERE FOLDERID='{0}'", FileFolderID.Replace("'", "''"));
                }
                DB.OpenConnection();
                strRes = DB.cmdExecuteScalar(strSql).ToString();
                // ISNULL turns a NULL note into an empty string. A scalar result of "-1" is also
                // returned as an empty string.
                if (strRes == "-1")
                {
                    strRes = "";
                }
                return strRes;
            }
            catch (Exception ex)
            {
                // If the query throws, strRes is still empty, so the caller receives "".
                Common.Error_Display(ex);
                return strRes;
            }
            finally
            {
                DB.closeConnection();
            }
        }


        /*------------------------ This function is to Update note(s) data -----------------------*/
        public void UpdateDocumentNotes(String FileFolderID, String Notes)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                String strSql = "";

                if (FileFolderID.Contains("FL"))
                {
                    strSql = string.Format("UPDATE CONTAINER SET NOTES='{0}' WHERE FILEID='{1}'", Notes.Replace("'", "''"), FileFolderID.Replace("'", "''"));
                    DB.cmdExecuteNonQuery(strSql);

                    // A file's note is copied to every CONTAINER row whose LINKTO equals this file
                    // ID, so link rows show the same text.
                    strSql = string.Format("UPDATE CONTAINER SET NOTES='{0}' WHERE LINKTO='{1}'", Notes.Replace("'", "''"), FileFolderID.Replace("'", "''"));
                    DB.cmdExecuteNonQuery(strSql);
                }
                else
                {
                    strSql = string.Format("UPDATE FOLDERSTRUCTURE SET NOTES='{0}' WHERE FOLDERID='{1}'", Notes.Replace("'", "''"), FileFolderID.Replace("'", "''"));
                    DB.cmdExecuteNonQuery(strSql);
                }
            }
            finally
            {
                DB.closeConnection();
            }
        }
    }
    #endregion
}
