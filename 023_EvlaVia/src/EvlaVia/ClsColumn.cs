/*
 * Builds a DataSet of column lists for a folder. It has three tables: INDEX holds rows from
 * PROPERTIES, while DEFCOL and ASSPRO split the built-in DCxxxx columns between them.
 * FillColumn_Default reads from the database through clsSQLDBOperation and then fills the DC rows
 * with DefaultColumnNotAssgin, DefaultColumn or AssignedColumn. Which helpers run depends on
 * whether a customized layout is asked for and whether saved folder settings exist. A cabinet
 * flag, read from the first ten characters of the folder ID, decides which of DC0010 and DC0011
 * goes into each table. Every value joined into SQL text is first passed through SqlText.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Data;

namespace EvlaVia
{
    /// <summary>
    /// This class used to fill column
    /// </summary>
    public class ClsColumn : IDisposable
    {
        /// <summary>
        /// Set once Dispose(bool) has run. The class keeps no other state, so this flag is all that
        /// disposal tracks.
        /// </summary>
        private bool disposedValue = false;

        /// <summary>
        /// While not yet disposed and with disposing true, this forces a full garbage collection
        /// and blocks until pending finalizers finish. The flag is set on every path, including a
        /// call with disposing false, so later calls skip the GC work.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    System.GC.Collect();
                    System.GC.WaitForPendingFinalizers();
                }
            }

            this.disposedValue = true;
        }
        /// <summary>
        /// Public disposal runs the GC work once and then tells the runtime that no finalizer call
        /// is needed for this object.
        /// </summary>
        public void Dispose()
        {
            
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Escapes a value for use inside a quoted SQL string literal
        /// </summary>
        private static string SqlText(string value)
        {
            // Doubles each single quote so the value can sit between quotes in the concatenated
            // SQL; for example a'b becomes a''b. A null value passes through as null.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// This Function Used for Fill Column
        /// </summary>
        /// <param name="custColumn">Column Custoimize OR Default Assing</param>
        /// <param name="blnAllUser">IS Column AssignFor AllUser</param>
        /// <param name="strFileFolderID">FolderID for Assigned Column</param>
        /// <returns>DataSet of Column</returns>
        public DataSet FillColumn_Default(Int16 custColumn=0,bool blnAllUser=false,string strFileFolderID="")
        {
            // Any custColumn other than 0 takes the customized path. A non-empty strFileFolderID
            // must have at least ten characters, because its first ten are sent to
            // ISDOCIDSETTINGS_ONCABINET. A shorter ID makes Substring throw, which lands in the
            // catch, and the method then returns whatever tables were already added. When nothing
            // fails, the result holds the INDEX, DEFCOL and ASSPRO tables.
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataSet dsTable = new DataSet();
            try
            {
               
                // This one connection serves every query in this method. AssignedColumn creates
                // its own clsSQLDBOperation.
                objDBOperation.OpenConnection();
                // Default layout: INDEX lists every property, and the DC columns are split between
                // DEFCOL and ASSPRO by the cabinet flag alone, without reading FOLDERSETTING.
                if (custColumn == 0)
                {
                    DataTable dtindex = new DataTable();
                    dtindex = objDBOperation.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES ORDER BY PROPERTYNAME");
                    // ORDERID is added after the query so that INDEX carries the same three
                    // columns as DEFCOL and ASSPRO. Its values are never set, so they stay DBNull.
                    dtindex.Columns.Add("ORDERID", System.Type.GetType("System.Double"));
                    dtindex.TableName = "INDEX";
                    dsTable.Tables.Add(dtindex);
                    dtindex.Dispose();
                    bool blnisDocId = false;
                    // Without a folder ID the flag stays false and no cabinet lookup is made.
                    if (strFileFolderID != "")
                    {
                        // The scalar is cast straight to bool, so a null or DBNull result from the
                        // function makes the cast throw and ends in the catch.
                        blnisDocId = (bool)objDBOperation.cmdExecuteScalar("SELECT DBO.ISDOCIDSETTINGS_ONCABINET('" + SqlText(strFileFolderID.Substring(0, 10)) + "')", false);
                    }
                    // DEFCOL has string PROPERTYID and PROPERTYNAME columns and a double ORDERID,
                    // which the helper methods fill.
                    System.Data.DataTable dtDefcol = new DataTable("DEFCOL");
                    dtDefcol.Columns.Add("PROPERTYID");
                    dtDefcol.Columns.Add("PROPERTYNAME");
                    dtDefcol.Columns.Add("ORDERID", System.Type.GetType("System.Double"));
                    // With the flag true, DEFCOL receives DC0007, DC0008, DC0010, DC0012 and
                    // DC0013. With it false, DC0011 takes the place of DC0010.
                    DefaultColumnNotAssgin(ref dtDefcol, blnisDocId);
                    dsTable.Tables.Add(dtDefcol);

                    //change default in assigned
                    System.Data.DataTable dtAssingedcol = dtDefcol.Copy();
                    // Copy brings DEFCOL's rows along with its schema, so the rows are cleared and
                    // only the column layout is reused for ASSPRO.
                    dtAssingedcol.TableName = "ASSPRO";
                    dtAssingedcol.Rows.Clear();
                    // ASSPRO gets DC0001 to DC0006 plus whichever of DC0010 and DC0011 DEFCOL did
                    // not get. Each of those two columns therefore appears in exactly one of the
                    // two tables.
                    DefaultColumn(ref dtAssingedcol, blnisDocId);
                    dsTable.Tables.Add(dtAssingedcol);
                    dtAssingedcol.Dispose();
                    dtDefcol.Dispose();
                }
                else // Customize Column
                {
                    // Customized path: the cabinet flag is read the same way, and DEFCOL starts
                    // from the same default rows as above.
                    bool blnisDocId = false;
                    if (strFileFolderID != "")
                    {
                        blnisDocId = (bool)objDBOperation.cmdExecuteScalar("SELECT DBO.ISDOCIDSETTINGS_ONCABINET('" + SqlText(strFileFolderID.Substring(0, 10)) + "')", false);
                    }
                    System.Data.DataTable dtDefcol1 = new System.Data.DataTable("DEFCOL");
                    dtDefcol1.Columns.Add("PROPERTYID");
                    dtDefcol1.Columns.Add("PROPERTYNAME");
                    dtDefcol1.Columns.Add("ORDERID", System.Type.GetType("System.Double"));
                    DefaultColumnNotAssgin(ref dtDefcol1, blnisDocId);
                    dsTable.Tables.Add(dtDefcol1);
                    DataTable dtAssigned = new DataTable("ASSPRO");
                    // With blnAllUser, settings are read under the fixed user ID UR0000 instead of
                    // the current user's ID from clsAppSetting.
                    string strUID = (blnAllUser? "UR0000":clsAppSetting.ApplicationSetting.UserID);
                    // Saved rows for this folder and user, joined to PROPERTIES for their names
                    // and kept in ORDERID order. This same table object becomes ASSPRO, so later
                    // additions to dtAssigned land in the DataSet.
                    dtAssigned = objDBOperation.cmdDataTable("SELECT FOLDERSETTING.PROPERTYID,PROPERTIES.PROPERTYNAME ,FOLDERSETTING.ORDERID FROM  FOLDERSETTING INNER JOIN PROPERTIES ON  FOLDERSETTING.PROPERTYID = PROPERTIES.PROPERTYID  WHERE FOLDERSETTING.FOLDERID ='" + SqlText(strFileFolderID) + "' AND USERID ='" + SqlText(strUID) + "' ORDER BY FOLDERSETTING.ORDERID");
                    string strOtherField = "";
                    // Builds a WHERE condition that excludes each assigned property. For assigned
                    // IDs A and B it becomes PROPERTIES.PROPERTYID <> 'A' AND
                    // PROPERTIES.PROPERTYID <> 'B'. It stays empty when no rows were read.
                    for (int i=0;i<=dtAssigned.Rows.Count-1;i++)
                    {
                        if (strOtherField != "")
                        {
                            strOtherField = strOtherField + " AND PROPERTIES.PROPERTYID <> '" + SqlText(dtAssigned.Rows[i]["PROPERTYID"].ToString ()) + "'";
                        }
                        else
                        {
                            strOtherField = " PROPERTIES.PROPERTYID <> '" + SqlText(dtAssigned.Rows[i]["PROPERTYID"].ToString()) + "'";
                        }
                    }
                    dtAssigned.TableName = "ASSPRO";
                    dsTable.Tables.Add(dtAssigned);
                    DataTable dtindex = new DataTable("INDEX");
                    // An empty condition would leave a bare WHERE, so with no assigned rows INDEX
                    // uses the unfiltered query and lists every property.
                    if (strOtherField == "")
                    {
                        dtindex = objDBOperation.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES ORDER BY PROPERTYNAME");
                    }
                    else
                    {
                        dtindex = objDBOperation.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES WHERE " + strOtherField + " ORDER BY PROPERTYNAME");
                    }
                    // As in the default path, ORDERID is added with no values so INDEX matches the
                    // other tables' layout.
                    dtindex.Columns.Add("ORDERID", System.Type.GetType("System.Double"));
                    dtindex.TableName = "INDEX";
                    dsTable.Tables.Add(dtindex);
                    dtindex.Dispose();
                    // Counts saved rows for this folder and user whose IDs do not start with TH or
                    // SO. In SQL Server, SUBSTRING with start 0 and length 3 returns only the
                    // first two characters, so these tests compare a two-letter prefix. A count
                    // above zero means a saved layout exists, and the DC columns are rebuilt from
                    // it.
                    if (Convert.ToInt16(objDBOperation.cmdExecuteScalar("SELECT  COUNT(FOLDERSETTING.FOLDERID) FROM FOLDERSETTING  WHERE FOLDERSETTING.FOLDERID ='" + SqlText(strFileFolderID) + "' AND FOLDERSETTING.USERID ='" + SqlText(strUID) + "' AND (SUBSTRING(FOLDERSETTING.PROPERTYID,0 , 3) <>'TH' AND SUBSTRING(FOLDERSETTING.PROPERTYID,0 , 3) <>'SO' )",false)) > 0)
                    {
                        // The rows DefaultColumnNotAssgin put in DEFCOL are dropped, because
                        // AssignedColumn refills DEFCOL with every DC column the saved layout
                        // leaves out.
                        dsTable.Tables["DEFCOL"].Rows.Clear();
                        // AssignedColumn appends to the ASSPRO table already in dsTable, so the
                        // joined rows and the saved DC rows share one table. Errors inside it are
                        // handled there and not rethrown.
                        AssignedColumn(strFileFolderID, strUID, ref dsTable);
                        // Sorting by ORDERID merges the two kinds of row into their saved
                        // positions; for example, ORDERID values 3, 1, 2 come out as 1, 2, 3.
                        dsTable.Tables["ASSPRO"].DefaultView.Sort = "ORDERID";
                        DataTable dtSortedView = new DataTable("ASSPRO");
                        dtSortedView = dsTable.Tables["ASSPRO"].DefaultView.ToTable();
                        // ToTable makes a new table also named ASSPRO, and a DataSet rejects two
                        // tables with the same name. The old table must therefore be removed
                        // before the sorted one is added.
                        dsTable.Tables.Remove("ASSPRO");
                        dsTable.Tables.Add(dtSortedView);
                        dtSortedView.Dispose();
                    }
                    else
                    {
                        // No saved layout: the default DC0001 to DC0006 plus one document-ID
                        // column are appended after the rows read from FOLDERSETTING. DEFCOL keeps
                        // the rows it was given earlier.
                        DefaultColumn(ref dtAssigned, blnisDocId);
                    }
                    dtAssigned.Dispose();
                    dtDefcol1.Dispose();
                }
                return dsTable;
            }
            catch (Exception e)
            {
                // Errors go to Common.Error_Display and are not rethrown, so the caller gets the
                // DataSet with whatever tables were added before the failure.
                Common.Error_Display(e);
                return dsTable;
            }
            finally
            {
                // The finally block runs after the return value has been taken, so the connection
                // is closed and released on the success path and the error path alike.
                dsTable.Dispose();
                objDBOperation.closeConnection();
                objDBOperation.Dispose();
            }
        }
        /// <summary>
        /// This Function Used for Filling Assigned Column
        /// </summary>
        /// <param name="strFileFolderID">FolderID for Assigned Column</param>
        /// <param name="uid">UserID</param>
        /// <param name="ds">Assigned DataSet</param>
        private void AssignedColumn(string strFileFolderID, string uid,ref DataSet ds)
        {

            // Adds to ASSPRO one row for each saved DC setting, in ORDERID order. It then adds to
            // DEFCOL every column from DC0001 to DC0013 that ASSPRO lacks, except DC0009, using
            // the column's number as its ORDERID. Both tables must already exist in ds with
            // PROPERTYID, PROPERTYNAME and ORDERID columns. ds is passed by ref, but only its
            // tables are changed.
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                // Leaves out IDs whose first two characters are PR or TH. Any ID the switch below
                // does not list falls to default and adds nothing.
                DataTable dt = objDBOperation.cmdDataTable("SELECT FOLDERSETTING.PROPERTYID,FOLDERSETTING.ORDERID  FROM FOLDERSETTING WHERE FOLDERSETTING.FOLDERID ='" + SqlText(strFileFolderID) + "' AND FOLDERSETTING.USERID = '" + SqlText(uid) + "'  AND (SUBSTRING(FOLDERSETTING.PROPERTYID, 0,3)) <> 'PR' AND  (SUBSTRING(FOLDERSETTING.PROPERTYID ,0,3)) <> 'TH' ORDER BY FOLDERSETTING.ORDERID ");
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    DataRow dr;
                    // ORDERID is copied from the setting so each column keeps its saved position.
                    // Captions come from the clsGrid resources, except DC0001, while the DEFCOL
                    // rows for DC0002 to DC0008 below use the clsColumn resources.
                    switch (dt.Rows[i]["PROPERTYID"].ToString())
                    {
                        case "DC0001":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_FDesc;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0002":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DisplaySize;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0003":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_Version;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0004":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_OutBy;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0005":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_PageCount;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0006":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_ModifiedDt;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0007":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_CreatedDt;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0008":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_AccessedDt;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        // DC0009 is never added, neither to ASSPRO here nor to DEFCOL below.
                        case "DC0009":
                            break;
                        case "DC0010":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0011":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID_new;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0012":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocStatus;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        case "DC0013":
                            dr = ds.Tables["ASSPRO"].NewRow();
                            dr["PROPERTYID"] = dt.Rows[i]["PROPERTYID"].ToString();
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_Owner;
                            dr["ORDERID"] = dt.Rows[i]["ORDERID"];
                            ds.Tables["ASSPRO"].Rows.Add(dr);
                            break;
                        default:
                            break;
                    }
                }
                dt.Dispose();
                // Not assigned to Column
                for (int j = 1; j <= 13; j++)
                {
                    // Each j forms an ID by padding to four digits: j = 7 gives DC0007 and j = 13
                    // gives DC0013. The ID is looked up with a linear scan of ASSPRO, which also
                    // holds the rows from the earlier join.
                    bool blnValid_Assigned = false;
                    for (int k = 0; k <= ds.Tables["ASSPRO"].Rows.Count - 1; k++)
                    {
                        if (ds.Tables["ASSPRO"].Rows[k]["PROPERTYID"].ToString() == "DC" + j.ToString().PadLeft(4, '0'))
                        {
                            blnValid_Assigned = true;
                            break;
                        }
                    }
                    // If not assigned assigned deafult column
                    if (!blnValid_Assigned)
                    {
                        // Missing columns go to DEFCOL with ORDERID equal to their number, so
                        // DEFCOL lists them in numeric order. j = 9 has no case and is skipped.
                        switch (j)
                        {
                            case 1:
                                // dr is declared in this case, but its scope is the whole switch
                                // block, so the later cases assign it again before each use.
                                DataRow dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0001";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_FDesc;
                                dr["ORDERID"] = 1;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 2:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0002";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_DisplaySize;
                                dr["ORDERID"] = 2;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 3:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0003";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_Version;
                                dr["ORDERID"] = 3;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 4:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0004";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_OutBy;
                                dr["ORDERID"] = 4;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 5:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0005";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_PageCount;
                                dr["ORDERID"] = 5;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 6:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0006";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_ModifiedDt;
                                dr["ORDERID"] = 6;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 7:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0007";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_CreatedDt;
                                dr["ORDERID"] = 7;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 8:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0008";
                                dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_AccessedDt;
                                dr["ORDERID"] = 8;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 10:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0010";
                                dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID;
                                dr["ORDERID"] = 10;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 11:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0011";
                                dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID_new;
                                dr["ORDERID"] = 11;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 12:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0012";
                                dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocStatus;
                                dr["ORDERID"] = 12;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            case 13:
                                dr = ds.Tables["DEFCOL"].NewRow();
                                dr["PROPERTYID"] = "DC0013";
                                dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_Owner;
                                dr["ORDERID"] = 13;
                                ds.Tables["DEFCOL"].Rows.Add(dr);
                                break;
                            default:
                                break;
                        }//switch
                    }
                }
            }
            catch (Exception e)
            {
                // Errors go to Common.Error_Display and are not rethrown, so FillColumn_Default
                // goes on to sort whatever ASSPRO holds by then.
                Common.Error_Display(e);
            }
            finally
            {
                // The connection is closed and released whether or not the queries succeeded.
                objDBOperation.closeConnection();
                objDBOperation.Dispose();
            }
        }

        /// <summary>
        /// This Function Used for Fill Default Column That Not Assigned
        /// </summary>
        /// <param name="dtTable">Ref DataTable of Column</param>
        private static void DefaultColumnNotAssgin(ref DataTable dtTable, bool blniscustomdocid)
        {
            // Appends the DC columns that the default layout keeps out of ASSPRO: DC0007, DC0008,
            // DC0012, DC0013 and one document-ID column, five rows in all. i runs from 7 to 13,
            // and i = 9 falls to default. With blniscustomdocid true it adds DC0010 and skips
            // DC0011; with false it does the reverse, which is the opposite of DefaultColumn.
            for (int i = 7; i <= 13; i++)
            {
                switch (i)
                {
                    // Create Date
                    case 7:
                        // dr's scope covers the whole switch block, so the later cases reuse it.
                        // Here PROPERTYNAME is set after Rows.Add, but dr is the row now in the
                        // table, so the caption still lands there.
                        DataRow dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0007";
                        dr["ORDERID"] = 7;
                        dtTable.Rows.Add(dr);
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_CreatedDt;
                        break;
                    // Access Date
                    case 8:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0008";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_AccessedDt;
                        dr["ORDERID"] = 8;
                        dtTable.Rows.Add(dr);
                        break;
                    // Doc ID
                    case 10:
                        // DC0010 is added only when the cabinet flag is true; otherwise this case
                        // adds nothing.
                        if (blniscustomdocid)
                        {
                            dr = dtTable.NewRow();
                            dr["PROPERTYID"] = "DC0010";
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID;
                            dr["ORDERID"] = 10;
                            dtTable.Rows.Add(dr);
                            break;
                        }
                        else
                        {
                            break;
                        }
                    // Table Doc ID
                    case 11:
                        // When the flag is true, DC0011 is left for DefaultColumn, which puts it
                        // in ASSPRO instead.
                        if (blniscustomdocid)
                        {
                            break;
                        }
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0011";
                        dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID_new;
                        dr["ORDERID"] = 11;
                        dtTable.Rows.Add(dr);
                        break;
                    // Doc Status
                    case 12:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0012";
                        dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocStatus;
                        dr["ORDERID"] = 12;
                        dtTable.Rows.Add(dr);
                        break;
                    // USer
                    case 13:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0013";
                        dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_Owner;
                        dr["ORDERID"] = 13;
                        dtTable.Rows.Add(dr);
                        break;
                    default:
                        break;
                }
            }
        }
        /// <summary>
        /// This Function Used for Fill Default Odler of Column
        /// </summary>
        /// <param name="dtTable">DataTable</param>
        private static void DefaultColumn(ref DataTable dtTable, bool blniscustomdocid)
        {
            // Appends DC0001 to DC0006 with ORDERID 1 to 6, then one document-ID column: DC0010
            // when blniscustomdocid is false and DC0011 when it is true, so seven rows either way.
            // i runs from 0 to 11, and 0, 7, 8 and 9 fall to default, so DC0007 to DC0009 never
            // come from here. Rows go after any the table already holds, such as the FOLDERSETTING
            // rows in ASSPRO.
            for (int i = 0; i <= 11; i++)
            {
                switch (i)
                {
                    case 1:
                        // dr is declared in this first case, and its scope is the whole switch
                        // block, so the later cases assign and reuse it.
                        DataRow dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0001";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_FDesc;
                        dr["ORDERID"] = 1;
                        dtTable.Rows.Add(dr);
                        break;
                    case 2:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0002";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_DisplaySize;
                        dr["ORDERID"] = 2;
                        dtTable.Rows.Add(dr);
                        break;
                    case 3:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0003";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_Version;
                        dr["ORDERID"] = 3;
                        dtTable.Rows.Add(dr);
                        break;
                    case 4:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0004";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_OutBy;
                        dr["ORDERID"] = 4;
                        dtTable.Rows.Add(dr);
                        break;
                    case 5:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0005";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_PageCount;
                        dr["ORDERID"] = 5;
                        dtTable.Rows.Add(dr);
                        break;
                    case 6:
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0006";
                        dr["PROPERTYNAME"] = Resources.Resource.clsColumn_Cap_ModifiedDt;
                        dr["ORDERID"] = 6;
                        dtTable.Rows.Add(dr);
                        break;
                    case 10:
                        // A true flag skips DC0010, which DefaultColumnNotAssgin places in DEFCOL
                        // instead.
                        if (blniscustomdocid)
                        {
                            break;
                        }
                        dr = dtTable.NewRow();
                        dr["PROPERTYID"] = "DC0010";
                        dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID;
                        dr["ORDERID"] = 10;
                        dtTable.Rows.Add(dr);
                        break;
                    case 11:
                        // A true flag adds DC0011 here; with a false flag, DEFCOL gets DC0011 from
                        // DefaultColumnNotAssgin.
                        if (blniscustomdocid == true)
                        {
                            dr = dtTable.NewRow();
                            dr["PROPERTYID"] = "DC0011";
                            dr["PROPERTYNAME"] = Resources.Resource.clsGrid_Cap_DocID_new;
                            dr["ORDERID"] = 11;
                            dtTable.Rows.Add(dr);
                        }
                        break;
                    default:
                        break;
                }
            }
        }

    }
}
