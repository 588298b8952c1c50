/*
 * Loads the sections defined for a folder or a file from the SECTION table and shapes them for use
 * in a combo box. FillFolderSectionDDL and FillSectionAssign each run one query. When it finds no
 * rows, they fall back to SECTYPE 1 sections of a header folder read from FOLDERSTRUCTURE, then
 * call AddBlankFirstRow so a blank entry sits at index 0. GetDefaultSectionID reads the default
 * section back out of such a dataset. Each query places its ID inside a quoted literal through
 * SqlText. Only FillSection keeps its connection object in the DB field, which is the one Dispose
 * releases.
 */
using DevExpress.Web;
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;

namespace EvlaVia
{
    public class ClsSection : IDisposable
    {
        /// <summary>
        /// Set once Dispose has run, so a second call does not dispose DB again.
        /// </summary>
        private bool disposedValue;
        /// <summary>
        /// Holds the connection object from the most recent FillSection call. The other methods use
        /// local objects, so this is the only one Dispose reaches.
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

                    // Runs a full collection and waits for pending finalizers, so disposing blocks
                    // the calling thread until they finish.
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

        private static string SqlText(string value)
        {
            // Doubles each single quote so the value stays inside the surrounding '...' literal;
            // for example, O'Brien becomes O''Brien. Null stays null, and string concatenation
            // then turns it into an empty literal ''.
            return value == null ? null : value.Replace("'", "''");
        }

        #region FillSectionComboBox

        /// <summary>
        /// Fills the section combo box.
        /// The list contains the list of sections defined for the folder 
        /// beolonging to the file
        /// </summary>
        /// <param name="DDLSections">Combo box to be filled with the sections of the folder</param>
        public DataSet FillFolderSectionDDL(ASPxComboBox DDLSections,string FolderID)
        {
            // A local connection object, separate from the DB field, so this method disposes it
            // itself in finally.
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            System.Data.DataSet ds = new DataSet();
            try
            {
                DB.OpenConnection();
                string strHeader;
                // First looks for SECTYPE 0 sections owned by the folder itself, in ORDERID order.
                DB.cmdDataset("SELECT S.SECTIONNAME,S.SECTIONID,S.DEFAULTSECTION FROM  SECTION S WHERE S.FOLDERID='" + SqlText(FolderID) + "' AND SECTYPE = 0 ORDER BY S.ORDERID", ref ds, "SECTION");
                if (ds.Tables["SECTION"].Rows.Count == 0)
                {
                    strHeader = System.Convert.ToString(DB.cmdExecuteScalar("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(FolderID) + "'", false));
                    // When the folder has no sections of its own, its FOLDERHEADER value is used
                    // as the folder whose SECTYPE 1 sections are loaded. A value of "-1" skips
                    // this and leaves the table empty; any other string, including an empty one,
                    // is used as the folder ID.
                    if (strHeader != "-1")
                    {
                        DB.cmdDataset("SELECT S.SECTIONNAME,S.SECTIONID,S.DEFAULTSECTION FROM  SECTION S WHERE S.FOLDERID='" + SqlText(strHeader) + "' AND SECTYPE = 1 ORDER BY S.ORDERID", ref ds, "SECTION");
                    }
                }
                // The placeholder row is added only when sections exist, so an empty result binds
                // an empty combo box with no blank entry.
                if (ds.Tables["SECTION"].Rows.Count > 0)
                {
                    AddBlankFirstRow(ref ds);
                }
                DDLSections.TextField = "SECTIONNAME";
                DDLSections.ValueField = "SECTIONID";
                DDLSections.DataSource = ds;
                DDLSections.Items.Clear();
                DDLSections.DataBind();

                // Selects the first row flagged DEFAULTSECTION = 1. The counter includes the blank
                // row at index 0, which matches the item positions after binding. With rows blank,
                // A (0), B (1), i reaches 2 and item B is selected. With no flagged row, no
                // selection is made here.
                int i = 0;
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    if (System.Convert.ToInt32(row["DEFAULTSECTION"]) == 1)
                    {
                        DDLSections.SelectedIndex = i;
                        break;
                    }
                    i++;
                }
                return ds;
            }
            catch (Exception ex)
            {
                // Errors are reported through Common.Error_Display and the dataset built so far is
                // still returned, so the caller sees no exception.
                Common.Error_Display(ex);
                return ds;
            }
            finally
            {
                ds.Dispose();
                DB.closeConnection();
                DB.Dispose();
            }
        }

        /// <summary>
        /// Fills the section assignment combo box
        /// </summary>
        /// <param name="strFileFolderID">File or folder for which the combo is to be filled</param>
        public DataSet FillSectionAssign(string strFileFolderID)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            System.Data.DataSet ds = new DataSet();
            try
            {
                DB.OpenConnection();
                // An ID starting with "FD" is taken as a folder. Its header folder supplies
                // SECTYPE 0 sections and, failing that, the header's own header supplies SECTYPE 1
                // sections. Any other ID is taken as a file. The folder holding it in CONTAINER
                // supplies SECTYPE 0 sections and, failing that, that folder's header supplies
                // SECTYPE 1 sections.
                if (strFileFolderID.StartsWith("FD"))
                {
                    // These queries have no ORDER BY, so rows come in whatever order the database
                    // returns, unlike FillFolderSectionDDL.
                    DB.cmdDataset("SELECT SECTIONNAME,SECTIONID,DEFAULTSECTION FROM SECTION WHERE FOLDERID = (SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID  = '" + SqlText(strFileFolderID) + "') AND SECTYPE = 0", ref ds, "SECTION");
                    if (ds.Tables["SECTION"].Rows.Count == 0)
                    {
                        DB.cmdDataset("SELECT SECTIONNAME,SECTIONID,DEFAULTSECTION FROM SECTION WHERE FOLDERID = (SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID  = (SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID  = '" + SqlText(strFileFolderID) + "')) AND SECTYPE = 1 ", ref ds, "SECTION");
                    }
                }
                else
                {
                    DB.cmdDataset("SELECT SECTIONNAME,SECTIONID,DEFAULTSECTION FROM SECTION WHERE FOLDERID = (SELECT FOLDERID FROM CONTAINER WHERE FILEID  = '" + SqlText(strFileFolderID) + "') AND SECTYPE = 0", ref ds, "SECTION");
                    if (ds.Tables["SECTION"].Rows.Count == 0)
                    {
                        DB.cmdDataset("SELECT SECTIONNAME,SECTIONID,DEFAULTSECTION FROM SECTION WHERE FOLDERID = (SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID  = (SELECT FOLDERID FROM CONTAINER WHERE FILEID  = '" + SqlText(strFileFolderID) + "')) AND SECTYPE = 1 ", ref ds, "SECTION");
                    }
                }

                if (ds.Tables["SECTION"].Rows.Count > 0)
                {
                    AddBlankFirstRow(ref ds);
                }
                return ds;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return ds;
            }
            finally
            {
                ds.Dispose();
                DB.closeConnection();
            }
        }
        #endregion

        #region Get FunctionS

        /// <summary>
        /// Get the section id for the default section in the section table
        /// </summary>
        /// <param name="DSSection">Dataset holding the SECTION table</param>
        /// <returns>section id of the default section</returns>
        public string GetDefaultSectionID(DataSet DSSection)
        {
            string strSectionID = "";
            try
            {
                // Expects a table named SECTION, as the Fill methods create. The first row with
                // DEFAULTSECTION = 1 wins and any later ones are ignored; the blank placeholder
                // carries 0, so it never matches. Returns "" when no row is flagged, and also when
                // a DBNull flag makes Convert.ToInt32 throw, because the loop stops right after
                // its first match.
                foreach (DataRow row in DSSection.Tables["SECTION"].Rows)
                {
                    if (System.Convert.ToInt32(row["DEFAULTSECTION"]) == 1)
                    {
                        strSectionID = row["SECTIONID"].ToString();
                        break;
                    }

                }
                return strSectionID;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return strSectionID;
            }
        }

        public DataTable FillSection(string FFID)
        {
            // Stores the connection object in the DB field for Dispose. It is opened before the
            // try, so a failure to open reaches the caller instead of Common.Error_Display.
            DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            System.Data.DataTable dtTable = new System.Data.DataTable();
            try
            {
                // Returns every section of FFID whatever its SECTYPE. TRANSTYPE is the constant
                // 'X' on every row, SECCOLOR is renamed COLORNO, and DEFAULTSECTION is cast to
                // BIT, so here it arrives as a Boolean column while the other queries pass it
                // through as stored.
                dtTable = DB.cmdDataTable("SELECT S.SECTIONID,S.SECTIONNAME,S.SECDESCRIPTION,S.SECCOLOR AS COLORNO , 'X' AS TRANSTYPE,S.SECTYPE,CAST(S.DEFAULTSECTION AS BIT) DEFAULTSECTION FROM  SECTION S WHERE  S.FOLDERID = '" + SqlText(FFID) + "' ORDER BY ORDERID");
                return dtTable;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dtTable;
            }
            finally
            {
                dtTable.Dispose();
                DB.closeConnection();
            }
        }
        #endregion

        #region Table Manipulations
        /// <summary>
        /// Add the blank first row to the table, to give '<select>' value in combo box
        /// </summary>
        /// <param name="ds">Dataset for which the values is to be inserted</param>
        public void AddBlankFirstRow(ref System.Data.DataSet ds)
        {
            try
            {
                // Works on Tables[0], which in the datasets built by this class is the SECTION
                // table. DEFAULTSECTION is set to 0 so the default-section scans can convert it.
                // The other columns stay DBNull, giving an empty item at position 0.
                DataRow Dr = ds.Tables[0].NewRow();
                Dr["DEFAULTSECTION"] = 0;
                ds.Tables[0].Rows.InsertAt(Dr, 0);
            }
            catch (Exception ex)
            {
                // A dataset with no table or no DEFAULTSECTION column ends here, reported, with no
                // row inserted.
                Common.Error_Display(ex);
            }
        }
        #endregion
    }
}
