/*
 * Reads audit configuration for templates, folders and files from the database. Each method stores
 * a new connection object in the shared DB field, runs one query, and closes that connection in
 * its finally block. On error the exception goes to Common.Error_Display, and the empty table
 * created at entry is returned. Dispose then releases whichever connection object DB holds last.
 */
using DBOperation;
using DevExpress.Web;
using System;
using System.Data;
using System.Web;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public class ClsAudit : IDisposable
    {
        #region " IDisposable Support "
        private bool disposedValue;
        /// <summary>
        /// The disposedValue flag makes repeated calls release DB only once. It also forces a full
        /// garbage collection and waits for finalizers on each explicit dispose.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (DB != null)
                    {
                        DB.Dispose();
                    }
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
        #endregion
        /// <summary>
        /// Every fill method replaces this field, so Dispose only reaches the connection object
        /// from the most recent call.
        /// </summary>
        clsSQLDBOperation DB;

        public DataTable Fill_AuditTemplate()
        {
            DataTable dt = new DataTable();
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                dt = DB.cmdDataTable("SELECT TEMPLATEID,TEMPNAME  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'AT' AND  USERTEMPLATE = 1");
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                DB.closeConnection();
                dt.Dispose();
            }

        }

        /// <summary>
        /// The FFID prefix picks the query. "FD" returns AUDITFLG and AUDITINHERIT from the
        /// folder's template, and "FL" returns AUDITFLG for the file's container. Any other prefix
        /// returns an empty table without querying.
        /// </summary>
        public DataTable Fill_Audit(string FFID)
        {
            DataTable dt = new DataTable();
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                if (FFID.StartsWith("FD"))
                {
                    // Single quotes in the id are doubled so the value stays inside the SQL string
                    // literal.
                    dt = DB.cmdDataTable("SELECT A.AUDITFLG,F.AUDITINHERIT FROM FOLDERSTRUCTURE F INNER JOIN AUDITTEMPLATE A ON F.AUDITID=A.AUDITTEMPID AND F.FOLDERID='" + FFID.Replace("'", "''") + "'");
                }
                else if (FFID.StartsWith("FL"))
                {
                    dt = DB.cmdDataTable("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = (SELECT AUDITID FROM CONTAINER WHERE FILEID='" + FFID.Replace("'", "''") + "')");
                }
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
                DB.closeConnection();
            }
        }
        public DataTable Fill_AuditTemplate(string TemplateID)
        {
            DataTable dt = new DataTable();
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // A null TemplateID becomes an empty string, which only matches a template whose
                // id is empty.
                dt = DB.cmdDataTable("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = '" + (TemplateID ?? string.Empty).Replace("'", "''") + "'");
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
                DB.closeConnection();
            }

        }

    }
}
