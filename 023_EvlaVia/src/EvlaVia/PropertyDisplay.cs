/*
 * Loads the data behind a property view for one file or folder, one DataTable per request. FillTab
 * and FillDocId open a clsSQLDBOperation connection held in the DB field and close it in their
 * finally blocks, and Dispose disposes the instance held in that field. The ID prefix chooses the
 * source: FL IDs are read from CONTAINER and FD IDs from FOLDERSTRUCTURE. Errors are shown through
 * Common.Error_Display, and the table built so far is returned instead of throwing. RadioSelection
 * classifies a template against its parent and returns 1, 2 or 3.
 */
namespace EvlaVia {
    using System;
    using System.Data;
    using DBOperation;

    public class PropertyDisplay : IDisposable {
        private bool disposedValue;
        private clsSQLDBOperation DB;

        /// <summary>
        /// Disposes the wrapper held in DB, if any, and then forces a garbage collection.
        /// disposedValue is set on every call, so later calls skip the cleanup.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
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
        /// <summary>
        /// Returns a table named after the tab for the recognised names Other, General, Profiles,
        /// Security and Section. Any other tabName returns an empty unnamed table.
        /// </summary>
        public DataTable FillTab(string FFID, string tabName)
        {
            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();

            DataTable dt = new DataTable();
            try
            {
                DataRow dr;
                DataTable dParentGUID;
                switch (tabName)
                {
                    // Builds exactly one row of T/F flags and IDs describing the item's parent and
                    // which template kinds exist.
                    case "Other":
                        {
                            dt.Columns.Add("PARENTSECURITYID");
                            dt.Columns.Add("PARENTAUDITID");
                            dt.Columns.Add("PARENTPROFILEID");
                            dt.Columns.Add("SECURITYID");
                            dt.Columns.Add("AUDITID");
                            dt.Columns.Add("PROFILEID");
                            dt.Columns.Add("ISFOLDER");
                            dt.Columns.Add("AVAILPFTEMP");//Available profile Template
                            dt.Columns.Add("AVAILSETEMP");//Available Security Template
                            dt.Columns.Add("AVAILATTEMP");//Available Audittrail Template
                            dt.Columns.Add("FOLDERTEMPLATE");
                            dParentGUID = new DataTable();
                            // For a file, the parent is the folder in CONTAINER that holds it; for
                            // a folder, it is the folder named in its FOLDERHEADER. Other prefixes
                            // leave dParentGUID empty.
                            if (FFID.StartsWith("FL"))
                            {
                                dParentGUID = DB.cmdDataTable(@"SELECT SECURITYID,AUDITID,PROFILEID FROM FOLDERSTRUCTURE WHERE " + " FOLDERID = (SELECT FOLDERID FROM CONTAINER WHERE FILEID = '" + FFID.Replace("'", "''") + "')");
                            }
                            else if (FFID.StartsWith("FD"))
                            {
                                dParentGUID = DB.cmdDataTable(@"SELECT SECURITYID,AUDITID,PROFILEID FROM FOLDERSTRUCTURE WHERE " + " FOLDERID = (SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + FFID.Replace("'", "''") + "')");
                            }

                            dr = dt.NewRow();

                            // ISFOLDER is T only when a parent row was found; otherwise the three
                            // parent IDs are empty strings and ISFOLDER is F.
                            if (dParentGUID.Rows.Count > 0)
                            {
                                dr["PARENTSECURITYID"] = dParentGUID.Rows[0]["SECURITYID"].ToString();
                                dr["PARENTAUDITID"] = dParentGUID.Rows[0]["AUDITID"].ToString();
                                dr["PARENTPROFILEID"] = dParentGUID.Rows[0]["PROFILEID"].ToString();
                                dr["ISFOLDER"] = "T";
                            }
                            else
                            {
                                dr["PARENTSECURITYID"] = "";
                                dr["PARENTAUDITID"] = "";
                                dr["PARENTPROFILEID"] = "";
                                dr["ISFOLDER"] = "F";
                            }

                            dParentGUID.Dispose();

                            // Each of the three counts sets its flag to T when at least one user
                            // template of that type (PF, SE or AT) exists. For example, a count of
                            // 0 gives F and a count of 2 gives T.
                            if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*)  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'PF' AND " + " USERTEMPLATE = 1", false)) <= 0)
                            {
                                dr["AVAILPFTEMP"] = "F";
                            }
                            else
                            {
                                dr["AVAILPFTEMP"] = "T";
                            }

                            if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*)  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'SE' AND " + " USERTEMPLATE = 1", false)) <= 0)
                            {
                                dr["AVAILSETEMP"] = "F";
                            }
                            else
                            {
                                dr["AVAILSETEMP"] = "T";
                            }

                            if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*)  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'AT' AND " + " USERTEMPLATE = 1", false)) <= 0)
                            {
                                dr["AVAILATTEMP"] = "F";
                            }
                            else
                            {
                                dr["AVAILATTEMP"] = "T";
                            }

                            String strFolTemp = (DB.cmdExecuteScalar("SELECT T.TEMPLATENAME FROM FOLDERTEMPLATEMASTER T INNER JOIN FOLDERTEMPLATESTRUCTURE F ON T.TEMPLATEID=F.FTID INNER JOIN FOLDERTEMPLATEASSIGN A ON F.FILEFOLDERID=A.FILEFOLDERTEMPLATEID WHERE A.FILEFOLDERID='" + FFID.Replace("'", "''") + "'", false)).ToString();
                            // A scalar result of "-1" is stored as an empty FOLDERTEMPLATE; any
                            // other value is stored as the template name.
                            if (strFolTemp == "-1")
                            {
                                dr["FOLDERTEMPLATE"] = "";
                            }
                            else
                            {
                                dr["FOLDERTEMPLATE"] = strFolTemp;
                            }

                            dt.Rows.Add(dr);
                            dt.TableName = "Other";
                            break;
                        }

                    case "General":
                        {
                            // Both queries alias their columns to shared names such as NAME,
                            // DESCR, CREATEDDATE and OUTBY, so callers read files and folders
                            // alike. OUTBY is empty when CHECKOUTBY is null.
                            if (FFID.StartsWith("FL"))
                            {
                                dt = DB.cmdDataTable(@"SELECT FILENAME NAME,VERSIONOWNER,FILEDESC DESCR,DOCUMENTEXTENSION,DOCUMENTTYPE,FILECREATEDDATE CREATEDDATE,FILEMODIFIEDDATE MODIFIEDDATE,FILEACCESSEDDATE ACCESSEDDATE,FILESIZE SIZES,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U1.USERNAME END OUTBY,VERSIONNOTE VNOTE,OCR_FLAG,SECURITYID,AUDITID,SECTIONID,PROFID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U1 ON F.CHECKOUTBY=U1.USERID WHERE F.FILEID='" + FFID.Replace("'", "''") + "'");
                            }
                            else if (FFID.StartsWith("FD"))
                            {
                                dt = DB.cmdDataTable(@"SELECT FOLDERNAME NAME,ICONID,FOLDERDESC DESCR,FOLDERCREATEDATE CREATEDDATE,FOLDERMODIFIEDDATE MODIFIEDDATE,FOLDERACCESSEDDATE ACCESSEDDATE,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U1.USERNAME END OUTBY,NULL VNOTE,PROFILEID,SECURITYID,AUDITID,SECTIONID,PROFID FROM FOLDERSTRUCTURE F " + " LEFT OUTER JOIN USERMASTER U1 ON F.CHECKOUTBY=U1.USERID WHERE F.FOLDERID='" + FFID.Replace("'", "''") + "'");
                            }

                            dt.TableName = "General";
                            break;
                        }

                    case "Profiles":
                        {
                            // Only folders load profile rows; for a file the empty table is just
                            // renamed Profiles.
                            if (FFID.StartsWith("FD"))
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    dt = objProfile.Fill_Profile(FFID, true);
                                }
                            }

                            dt.TableName = "Profiles";
                            break;
                        }

                    case "Security":
                        {
                            using (ClsSecurity objSecurity = new ClsSecurity())
                            {
                                dt = objSecurity.Fill_Security(FFID);
                                dt.TableName = "Security";
                            }

                            break;
                        }

                    case "Section":
                        {
                            using (ClsSection objSection = new ClsSection())
                            {
                                dt = objSection.FillSection(FFID);
                                // Adds a 1-based ORDERINDEX in row order and an empty COLOR. For
                                // example, three sections get ORDERINDEX 1, 2 and 3.
                                dt.Columns.Add("ORDERINDEX", Type.GetType("System.Double"));
                                dt.Columns.Add("COLOR", Type.GetType("System.Object"));
                                dt.TableName = "Section";
                                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                                {
                                    dr = dt.Rows[i];
                                    dr["ORDERINDEX"] = i + 1;
                                    dr["COLOR"] = "";
                                }
                            }

                            break;
                        }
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

        public DataTable FillDocId(string FFID)
        {
            DB = new clsSQLDBOperation(Common.GetConnStr());
            DataTable d = new DataTable();

            try
            {
                DB.OpenConnection();
                // Only FD IDs are looked up in DOCIDSETTINGS; any other ID yields an empty table
                // that is still named dvDocId.
                if (FFID.StartsWith("FD"))
                {
                    d = DB.cmdDataTable(@"SELECT CABINETID,STARTFROM,CURRENTPOSITION,DOCID FROM DOCIDSETTINGS WHERE CABINETID='" + FFID.Replace("'", "''") + "'");
                }

                d.TableName = "dvDocId";
                return d;
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return d;
            }
            finally
            {
                d.Dispose();
                DB.closeConnection();
            }
        }

        /// <summary>
        /// Returns 3 for a user template and puts its TEMPNAME into TempProfile. It returns 2 for a
        /// non-user template that differs from PARENTID, and 1 when TID equals PARENTID, when no
        /// template row exists, or on error. For example, TID T5 with PARENTID T5 and USERTEMPLATE
        /// false gives 1.
        /// </summary>
        public short RadioSelection(string TID, string PARENTID, ref string TempProfile)
        {
            // This local variable shadows the DB field, so Dispose never sees this connection; it
            // is closed in this method's finally block instead.
            clsSQLDBOperation DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            DataTable dt = new DataTable();
            try
            {
                // A null TID stays null after ?., and concatenation turns it into an empty literal
                // in the query.
                dt = DB.cmdDataTable("SELECT USERTEMPLATE,TEMPNAME FROM TEMPLATEMASTER WHERE TEMPLATEID='" + TID?.Replace("'", "''") + "'");
                if (dt.Rows.Count > 0)
                {
                    if ((bool)dt.Rows[0]["USERTEMPLATE"] == true)
                    {
                        TempProfile = dt.Rows[0]["TEMPNAME"].ToString();
                        return 3;
                    }
                    else
                    {
                        if (TID == PARENTID)
                        {
                            return 1;
                        }
                        else
                        {
                            return 2;
                        }
                    }
                }
                else
                {
                    return 1;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return 1;
            }
            finally
            {
                DB.closeConnection();
                dt.Dispose();
            }
        }
    }
}
