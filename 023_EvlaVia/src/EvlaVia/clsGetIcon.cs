/*
 * Builds the small icons shown for folder and file entries, and loads the list of flags with their
 * image paths. GetDefaultIcon picks a base image under images\Folder from an extension string and
 * a numeric mode. It then adds the link overlay through GetLinkImage, redraws the bitmap onto
 * itself, or adds a status badge through CustomizeImage. getFlagIcon reads FLAGMASTER through the
 * clsSQLDBOperation kept in the DB field and gives each flag an image path, falling back to a
 * default file. Each icon and flag method passes exceptions to Common.Error_Display and returns
 * null, and all of them resolve paths against the current HttpContext.
 */
using System;
using System.Data;
using System.IO;
using System.Drawing;
using System.Data.SqlClient;
using System.Web;
using DevExpress.Web;
using DBOperation;

namespace EvlaVia
{
    /// <summary>
    /// Disposal releases the DB object that getFlagIcon creates, if it was ever created.
    /// </summary>
    public class clsGetIcon : IDisposable
    {
        // To detect redundant calls
        private bool disposedValue = false;
        // IDisposable
        protected virtual void Dispose(bool disposing)
        {
            // disposedValue keeps a second Dispose call from repeating the work. It is set after
            // the check whether or not disposing is true.
            if (!this.disposedValue)
            {
                if (disposing)
                {
                    if (DB != null)
                    {
                        DB.Dispose();
                    }
                    // Forces a full garbage collection and blocks the calling thread until pending
                    // finalizers have run.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            this.disposedValue = true;
        }

        #region " IDisposable Support "
        public void Dispose()
        {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) above.
            this.Dispose(true);
            // Tells the runtime not to finalize this instance once it has been disposed
            // explicitly.
            GC.SuppressFinalize(this);
        }
        #endregion

        /// <summary>
        /// Assigned only in getFlagIcon and stays null until that method runs.
        /// </summary>
        private DBOperation.clsSQLDBOperation DB;

        /// <summary>
        /// Returns a Bitmap that the caller owns. Modes 0 and 6 return the base image, 3 and 9 add
        /// the link overlay, and every other mode goes to CustomizeImage. A null extension, a
        /// missing file or a mode with no badge makes a later step throw, and the result is null.
        /// </summary>
        public Bitmap GetDefaultIcon(string @extension, short flgMode)
        {
            try
            {
                string path;
                // AUM values name a numbered folder image, so "AUM3" becomes images\Folder\3.png,
                // falling back to 1.png when that file is missing. Replace removes every "AUM" in
                // the string, not only the prefix.
                if ((@extension.StartsWith("AUM")))
                {
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\" + @extension.Replace("AUM", "") + ".png");
                    if (!System.IO.File.Exists(path))
                        path = HttpContext.Current.Server.MapPath("images\\Folder\\1.png");
                }
                else if ((flgMode >= 6 && flgMode <= 11))
                {
                    // Modes 6 through 11 all start from the retention image regardless of the
                    // extension. The mode checks below then decide which overlay is added.
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\retention.png");
                }
                else
                {
                    // A blank extension maps to the Dirgh image. Otherwise the first character,
                    // such as the dot of ".pdf", is dropped to give pdf.png.
                    if (@extension.Trim() == "")
                    {
                        @extension = "Dirgh";
                    }
                    else
                    {
                        @extension = @extension.Substring(1);
                    }
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\" + @extension + ".png");
                    // Extensions with no matching image fall back to Others.png.
                    if (!System.IO.File.Exists(path))
                        path = HttpContext.Current.Server.MapPath("images\\Folder\\Others.png");
                }
                // Not wrapped in using, because the bitmap is returned to the caller or passed on
                // to be drawn on.
                Bitmap bmp = new Bitmap(path);
                {
                    // For example, mode 9 keeps retention.png from above and gets the link
                    // overlay, while mode 3 keeps the extension icon and gets the same overlay.
                    if ((flgMode == 3 | flgMode == 9))
                    {
                        return GetLinkImage(bmp);
                    }
                    else if ((flgMode == 0 | flgMode == 6))
                    {
                        // Draws the bitmap onto itself in the top-left 16x16 area; the Graphics
                        // object is disposed after drawing.
                        using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(bmp))
                            g.DrawImage(bmp, new System.Drawing.Rectangle(0, 0, 16, 16));
                        return bmp;
                    }
                    else
                    {
                        // Modes that CustomizeImage does not list leave its path empty, so the
                        // badge load fails and null is returned.
                        return CustomizeImage(bmp, flgMode);
                    }
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Draws a status badge over the top-left 16x16 area of ExistingIcon and returns that same,
        /// now altered, object. Modes 1 and 4 pick the green badge, 2 and 5 the red one, 7, 8, 10
        /// and 11 rtnphy, and 12 rtnDigi.
        /// </summary>
        public Bitmap CustomizeImage(Bitmap ExistingIcon, short flgMode)
        {
            try
            {
                string path = "";
                if ((flgMode == 1 | flgMode == 4))
                {
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\greenchkout.png");
                }
                else if ((flgMode == 7 | flgMode == 10 | flgMode == 8 | flgMode == 11))
                {
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\rtnphy.png");
                }
                else if ((flgMode == 2 | flgMode == 5))
                {
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\redchkout.png");
                }
                else if ((flgMode == 12))
                {
                    path = HttpContext.Current.Server.MapPath("images\\Folder\\rtnDigi.png");
                }
                // Any other mode leaves path empty, so building the Bitmap throws and the catch
                // returns null. Only the badge bitmap is disposed here, not ExistingIcon.
                using (Bitmap bmp = new Bitmap(path))
                {
                    using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(ExistingIcon))
                        g.DrawImage(bmp, new System.Drawing.Rectangle(0, 0, 16, 16));
                    return ExistingIcon;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Draws link.ico unscaled at the top-left corner of ExistingIcon, altering and returning
        /// that same bitmap.
        /// </summary>
        public Bitmap GetLinkImage(Bitmap ExistingIcon)
        {

            try
            {
                using (Bitmap bmp = new Bitmap(HttpContext.Current.Server.MapPath("images\\Folder\\link.ico")))
                {
                    using (Graphics g = Graphics.FromImage(ExistingIcon))
                        g.DrawImageUnscaled(bmp, new System.Drawing.Rectangle(0, 0, 16, 16));
                    return ExistingIcon;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        public DataTable getFlagIcon()
        {
            // All five columns are strings. FLAGPATH is computed below rather than read from the
            // database.
            DataTable resultTable = new DataTable();
            try
            {
                resultTable.Columns.Add(new DataColumn("FLAGID", Type.GetType("System.String")));
                resultTable.Columns.Add(new DataColumn("FLGNAME", Type.GetType("System.String")));
                resultTable.Columns.Add(new DataColumn("FLAGIMAGEID", Type.GetType("System.String")));
                resultTable.Columns.Add(new DataColumn("FLAGPATH", Type.GetType("System.String")));
                resultTable.Columns.Add(new DataColumn("FLGDESC", Type.GetType("System.String")));
                DataRow dr = null;
                // DB is opened here and is closed and disposed in the finally block on both
                // success and failure.
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                DataTable TempTable = new DataTable();
                // Rows arrive ordered by the upper-cased name, so letter case does not affect the
                // sort.
                TempTable = DB.cmdDataTable("SELECT FLAGID,FLGNAME,FLAGIMAGEID,FLGDESC  FROM FLAGMASTER ORDER BY UPPER(FLGNAME)");
                for (int i = 0; i <= TempTable.Rows.Count - 1; i++)
                {
                    dr = resultTable.NewRow();
                    dr["FLAGID"] = TempTable.Rows[i]["FLAGID"].ToString();
                    dr["FLGNAME"] = TempTable.Rows[i]["FLGNAME"].ToString();
                    dr["FLAGIMAGEID"] = TempTable.Rows[i]["FLAGIMAGEID"].ToString();
                    // Existence is checked against the mapped server path, but FLAGPATH stores the
                    // relative path. For example, FLAGIMAGEID 7 gives images\Flags\7.png, or
                    // images\Flags\0.png when that file is missing.
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Flags\\" + TempTable.Rows[i]["FLAGIMAGEID"].ToString() + ".png")))
                    {
                        dr["FLAGPATH"] = ("images\\Flags\\" + TempTable.Rows[i]["FLAGIMAGEID"].ToString() + ".png");
                    }
                    else
                    {
                        dr["FLAGPATH"] = ("images\\Flags\\0.png");
                    }
                    dr["FLGDESC"] = TempTable.Rows[i]["FLGDESC"].ToString();
                    resultTable.Rows.Add(dr);
                }
                TempTable.Dispose();
                return resultTable;
            }
            catch (Exception ex)
            {
                // After the error is reported, null is returned in place of the table, so callers
                // have to check for it.
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                resultTable.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }
    }
}
