/*
 * Builds rights tables for security screens from SECURITYTEMPLATE and GROUPMASTER, and lists
 * users, groups and security templates. Each rights method starts from Common.MakeSecurityTable
 * and adds one row per user or group, holding its ID in GUID and its display name in USER. It
 * spreads a 12-character rights string over the columns at indexes 2 to 13, one character per
 * column. Fill_Security(string) and Fill_SecurityTemplate(string) also append a fixed
 * Administrator row with every right set to "Y". Every method puts a new connection object into
 * the DB field and closes it in finally; Dispose releases the last one.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public class ClsSecurity : IDisposable
    {
        private bool disposedValue;
        /// <summary>
        /// Replaced by each method call, so Dispose only reaches the object created by the most
        /// recent call.
        /// </summary>
        private DBOperation.clsSQLDBOperation DB;

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if ((DB != null))
                    {
                        DB.Dispose();
                    }
                    System.GC.Collect();
                    System.GC.WaitForPendingFinalizers();
                }
            }
            disposedValue = true;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Doubles each single quote so the value stays inside its quoted SQL literal; null stays
        /// null.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        ////Reads the Container Rights Database and builds the Security Tables  /
        #region GetFunctions
        public DataTable Fill_Security(string FFID)
        {
            System.Data.DataRow RightDataRow = null;
            System.Data.DataTable dtRight = new System.Data.DataTable("Fileright");
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                ////Construct the security rights table
                dtRight = Common.MakeSecurityTable();

                ////Read the rights from the database
                DataSet dsRights = new DataSet();
                // An ID starting with "FL" is resolved to its SECURITYID through CONTAINER by
                // FILEID, and one starting with "FD" through FOLDERSTRUCTURE by FOLDERID. Any
                // other prefix runs no query, so Tables["RIGHTTABLE"] is null. The loop condition
                // then throws, and the error path returns the empty table without the
                // Administrator row.
                if (FFID.StartsWith("FL"))
                {
                    DB.cmdDataset("SELECT USERID,URIGHTS FROM SECURITYTEMPLATE WHERE SECURITYID = (SELECT SECURITYID FROM CONTAINER WHERE FILEID='" + SqlText(FFID) + "')", ref dsRights, "RIGHTTABLE");
                }
                else if (FFID.StartsWith("FD"))
                {
                    DB.cmdDataset("SELECT USERID,URIGHTS FROM SECURITYTEMPLATE WHERE SECURITYID = (SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(FFID) + "')", ref dsRights, "RIGHTTABLE");
                }
                ////assign the right values to the Rightdatatable
                for (int intIndex = 0; intIndex <= dsRights.Tables["RIGHTTABLE"].Rows.Count - 1; intIndex++)
                {
                    RightDataRow = dtRight.NewRow();
                    RightDataRow["GUID"] = dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"];
                    ////finding the  group name/user name for guid
                    if ((dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString().StartsWith("UR")))
                    {
                        RightDataRow["USER"] = DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + SqlText(dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString()) + "'", false);
                    }
                    else
                    {
                        RightDataRow["USER"] = DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString()) + "'", false);
                    }
                    ////set the rights
                    for (int intCount = 0; intCount <= 11; intCount++)
                    {
                        // Copies one character per right. With URIGHTS "YNYYNNNNNNNN", column 2
                        // gets "Y", column 3 gets "N", column 4 gets "Y" and so on through column
                        // 13. A string shorter than 12 characters makes Substring throw, and the
                        // error path returns the rows added before it, without the Administrator
                        // row.
                        RightDataRow[intCount + 2] = dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["URIGHTS"].ToString().Substring(intCount, 1);
                    }
                    dtRight.Rows.Add(RightDataRow);
                }
                dsRights.Dispose();
                // Called after the loop, so the Administrator row always follows the rows read
                // from the template.
                FillAdminOwner(ref dtRight);
                return dtRight;
            }
            catch (Exception ex)
            {
                // Errors are reported through Common.Error_Display and the table built so far is
                // returned instead of an exception.
                Common.Error_Display(ex);
                return dtRight;
            }
            finally
            {
                DB.closeConnection();
                dtRight.Dispose();
            }
        }

        public DataTable Fill_Security()
        {
            System.Data.DataRow RightDataRow = null;
            System.Data.DataTable dtRight = new System.Data.DataTable("Fileright");
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                ////Construct the security rights table
                dtRight = Common.MakeSecurityTable();

                ////Read the group rights from the database
                DataSet dsRight = new DataSet();
                // Reads every group except GR0000. GR0001 is not excluded here, so it appears with
                // its stored GROUPRIGHT rather than the all-"Y" row, and no Administrator row is
                // appended.
                DB.cmdDataset("SELECT * FROM GROUPMASTER WHERE GROUPID<>'GR0000'", ref dsRight, "RIGHTTABLE");

                ////Assign the right values to the Rightdatatable
                for (int intIndex = 0; intIndex <= dsRight.Tables["RIGHTTABLE"].Rows.Count - 1; intIndex++)
                {
                    ////Now set the data values in each row

                    RightDataRow = dtRight.NewRow();
                    RightDataRow["GUID"] = dsRight.Tables["RIGHTTABLE"].Rows[intIndex]["GROUPID"];
                    RightDataRow["USER"] = dsRight.Tables["RIGHTTABLE"].Rows[intIndex]["GROUPNAME"];
                    ////set the rights
                    for (int intCount = 0; intCount <= 11; intCount++)
                    {
                        // GROUPRIGHT is read with the same 12-character layout as URIGHTS, one
                        // character per column from index 2; a shorter value throws and ends in
                        // the error path.
                        RightDataRow[intCount + 2] = dsRight.Tables["RIGHTTABLE"].Rows[intIndex]["GROUPRIGHT"].ToString().Substring(intCount, 1);
                    }
                    dtRight.Rows.Add(RightDataRow);
                }
                dsRight.Dispose();
                return dtRight;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dtRight;
            }
            finally
            {
                DB.closeConnection();
                dtRight.Dispose();
            }
        }

        public DataTable Fill_SecurityTemplate(string TemplateId)
        {
            System.Data.DataRow RightDataRow = null;
            System.Data.DataTable dtRight = new System.Data.DataTable("Fileright");
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                ////Construct the security rights table
                dtRight = Common.MakeSecurityTable();

                ////Read the rights from the database
                DataSet dsRights = new DataSet();
                // Same build as Fill_Security(string), except the template is named directly by
                // SECURITYID instead of being found through a file or folder.
                DB.cmdDataset("SELECT USERID,URIGHTS FROM SECURITYTEMPLATE WHERE SECURITYID = '" + SqlText(TemplateId) + "'", ref dsRights, "RIGHTTABLE");

                ////assign the right values to the Rightdatatable
                for (int intIndex = 0; intIndex <= dsRights.Tables["RIGHTTABLE"].Rows.Count - 1; intIndex++)
                {
                    RightDataRow = dtRight.NewRow();
                    RightDataRow["GUID"] = dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"];
                    ////finding the  group name/user name for guid
                    if ((dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString().StartsWith("UR")))
                    {
                        RightDataRow["USER"] = DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + SqlText(dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString()) + "'", false);
                    }
                    else
                    {
                        RightDataRow["USER"] = DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["USERID"].ToString()) + "'", false);
                    }
                    ////set the rights
                    for (int intCount = 0; intCount <= 11; intCount++)
                    {
                        RightDataRow[intCount + 2] = dsRights.Tables["RIGHTTABLE"].Rows[intIndex]["URIGHTS"].ToString().Substring(intCount, 1);
                    }
                    dtRight.Rows.Add(RightDataRow);
                }
                FillAdminOwner(ref dtRight);
                return dtRight;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dtRight;
            }
            finally
            {
                DB.closeConnection();
                dtRight.Dispose();
            }
        }

        public DataTable Fill_SecurityTemplate()
        {
            System.Data.DataTable dtTemplates = new DataTable();
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // Lists only templates with TEMPTYPE 'SE' and USERTEMPLATE 1, returning TEMPLATEID
                // and TEMPNAME.
                dtTemplates = DB.cmdDataTable("SELECT TEMPLATEID,TEMPNAME  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'SE' AND  USERTEMPLATE = 1");
                return dtTemplates;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dtTemplates;
            }
            finally
            {
                DB.closeConnection();
                dtTemplates.Dispose();
            }
        }

        ////Add the administrator row with all rights
        private void FillAdminOwner(ref System.Data.DataTable dtRight)
        {
            try
            {
                // Adds a row for GR0001 labelled Administrator. It does not check for an existing
                // GR0001 row, so a template entry for that ID appears twice.
                System.Data.DataRow RightDataRow = dtRight.NewRow();
                RightDataRow["GUID"] = "GR0001";
                RightDataRow["USER"] = "Administrator";
                // (2 + 12) - 1 is 13, so i covers exactly the 12 rights columns 2 through 13, each
                // set to "Y".
                for (int i = 2; i <= (2 + 12) - 1; i++)
                {
                    RightDataRow[i] = "Y";
                }
                dtRight.Rows.Add(RightDataRow);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        
        public DataSet Fill_Users_Group()
        {
            System.Data.DataSet dsUserGroup = new DataSet();
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // Both queries fill one dataset, as tables USER and GROUP, each sorted by name.
                // User UR0001 and group GR0001 are left out, and only users whose DELFLAG is '1'
                // are listed.
                DB.cmdDataset("SELECT USERID,USERNAME FROM USERMASTER WHERE USERID <> 'UR0001' AND DELFLAG='1' ORDER BY USERNAME", ref dsUserGroup, "USER");
                DB.cmdDataset("SELECT * FROM GROUPMASTER WHERE GROUPID <> 'GR0001' ORDER BY GROUPNAME", ref dsUserGroup, "GROUP");
                return dsUserGroup;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dsUserGroup;
            }
            finally
            {
                DB.closeConnection();
                dsUserGroup.Dispose();
            }
        }
        #endregion

        public string getGroupRights(string GroupId)
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // Returns the group's GROUPRIGHT value as stored. Any exception while opening,
                // querying or calling ToString on the id or the result is reported and gives "". A
                // null GroupId also ends there.
                return DB.cmdExecuteScalar("SELECT GROUPRIGHT FROM GROUPMASTER WHERE GROUPID='" + SqlText(GroupId.ToString()) + "'", false).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally
            {
                DB.closeConnection();
            }

        }
    }
}
