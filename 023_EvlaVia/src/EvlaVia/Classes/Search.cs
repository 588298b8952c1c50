// EvlaVia.Classes.Search: the web client's search (the explorer's search box, free and advanced search), missing
// from the files and written from its callers. The criteria travel in the saved-search tables (SAVESEARCH and
// SSPROFILE, as the callers fill them); the search itself is JalraVex.Search's (ADVANCESEARCH), and its rows become
// rows of the explorer grid (ClsGrid.GridTable).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;

namespace EvlaVia.Classes
{
    public class Search
    {
        /// <summary>A search from the explorer's search box.</summary>
        public bool blnquicksearch { get; set; }
        /// <summary>Files under a retention policy are listed too.</summary>
        public bool blnShowRetentionRecords { get; set; }
        /// <summary>A report's search (ReportViewer): JalraVex's search for the report strreportid.</summary>
        public bool blnFromReport { get; set; }
        public string strreportid { get; set; }
        public enum ECalledFrom { FromEvlaVia, FromProfileSearch }
        public ECalledFrom StrCalledFrom { get; set; }

        /// <summary>Empty SAVESEARCH and SSPROFILE tables (the columns of SAVESEARCH and SAVESEARCHPROFILE, with the
        /// profile's and index's names and the index's type).</summary>
        public DataSet CreateSaveSearch()
        {
            var ds = new DataSet();
            using (var con = new SqlConnection(Common.GetConnStr()))
            {
                new SqlDataAdapter("SELECT * FROM SAVESEARCH WHERE 1 = 0", con).FillSchema(ds, SchemaType.Source, "SAVESEARCH");
                new SqlDataAdapter("SELECT * FROM SAVESEARCHPROFILE WHERE 1 = 0", con).FillSchema(ds, SchemaType.Source, "SSPROFILE");
            }
            foreach (DataTable t in ds.Tables) { t.PrimaryKey = new DataColumn[0]; foreach (DataColumn c in t.Columns) { c.AllowDBNull = true; c.ReadOnly = false; } }
            // the search pages also keep the names and the index's data type on each condition
            foreach (string name in new[] { "PROFILENAME", "PROPERTYNAME", "DATATYPE" })
                if (!ds.Tables["SSPROFILE"].Columns.Contains(name)) ds.Tables["SSPROFILE"].Columns.Add(name);
            return ds;
        }

        static void Assign(object target, DataRow row)
        {
            foreach (DataColumn c in row.Table.Columns)
            {
                PropertyInfo p = target.GetType().GetProperty(c.ColumnName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                if (p == null || !p.CanWrite || row[c] == DBNull.Value) continue;
                Type t = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
                object v = row[c];
                if (t == typeof(bool) && v is string s) v = s == "Y" || s == "1" || string.Equals(s, "true", StringComparison.OrdinalIgnoreCase);
                p.SetValue(target, t.IsEnum ? Enum.ToObject(t, Convert.ToInt32(v)) : Convert.ChangeType(v, t));
            }
        }

        /// <summary>Runs the search that the SAVESEARCH row (and its SSPROFILE rows) of dsSaveSearch describes, or the
        /// saved search ssno when no tables are given; the result is ADVANCESEARCH's (rows, then the security rows).</summary>
        public DataSet Advance_Search_Execute(string ssno, DataSet dsSaveSearch = null)
        {
            if (dsSaveSearch == null)
            {
                dsSaveSearch = CreateSaveSearch();
                using (var con = new SqlConnection(Common.GetConnStr()))
                {
                    var a = new SqlDataAdapter("SELECT * FROM SAVESEARCH WHERE SSNO = @SSNO", con);
                    a.SelectCommand.Parameters.AddWithValue("@SSNO", ssno ?? "");
                    a.Fill(dsSaveSearch.Tables["SAVESEARCH"]);
                    // with the names and the index's type, as the search pages keep them
                    var b = new SqlDataAdapter("SELECT S.*, PF.PROFILENAME, PR.PROPERTYNAME, PR.DATATYPE FROM SAVESEARCHPROFILE S LEFT JOIN PROFILE PF ON PF.PROFILEID = S.PROFILEID LEFT JOIN PROPERTIES PR ON PR.PROPERTYID = S.PROPERTYID WHERE S.SSNO = @SSNO", con);
                    b.SelectCommand.Parameters.AddWithValue("@SSNO", ssno ?? "");
                    b.Fill(dsSaveSearch.Tables["SSPROFILE"]);
                }
                // the saved search run is the search shown, which Refine search opens (AdvancedSearch.aspx?SID=R)
                System.Web.HttpContext.Current.Session["DSSAVESEARCH"] = dsSaveSearch;
            }
            DataTable ss = dsSaveSearch.Tables["SAVESEARCH"];
            if (ss == null || ss.Rows.Count == 0) return null;
            using (var search = new JalraVex.Search())
            {
                Assign(search, ss.Rows[ss.Rows.Count - 1]);
                if (StrCalledFrom == ECalledFrom.FromProfileSearch) search.CalledFrom = JalraVex.Search.eCalledFrom.FromProfileSearch;
                else if (blnquicksearch) search.CalledFrom = JalraVex.Search.eCalledFrom.FromQuickSearch;
                if (blnFromReport) { search.CalledFrom = JalraVex.Search.eCalledFrom.FromReport; search.ReportID = strreportid ?? ""; }
                search.Archived = blnShowRetentionRecords || search.Archived;
                var profiles = new List<JalraVex.SearchProfile>();
                if (dsSaveSearch.Tables["SSPROFILE"] != null)
                    foreach (DataRow r in dsSaveSearch.Tables["SSPROFILE"].Rows)
                    {
                        var p = new JalraVex.SearchProfile();
                        Assign(p, r);
                        profiles.Add(p);
                    }
                search.PROFILEDETAILS = profiles;
                return search.SetSearchQueryFromDB();
            }
        }

        /// <summary>The free-text search of the search page: the words in names, indexes and/or contents.</summary>
        public DataSet Free_Search(string text, bool inName, bool inIndex, bool inContent)
        {
            DataSet ds = CreateSaveSearch();
            DataRow r = ds.Tables["SAVESEARCH"].NewRow();
            r["CONDFLG"] = "0";
            r["SFNAME"] = inName ? "Y" : "N";
            r["SDESC"] = inIndex ? "Y" : "N";
            r["SCONT"] = inContent ? "Y" : "N";
            if (ds.Tables["SAVESEARCH"].Columns.Contains("SEARCHTEXT")) r["SEARCHTEXT"] = text;
            ds.Tables["SAVESEARCH"].Rows.Add(r);
            using (var search = new JalraVex.Search())
            {
                Assign(search, r);
                search.SEARCHTEXT = text;
                search.PROFILEDETAILS = new List<JalraVex.SearchProfile>();
                return search.SetSearchQueryFromDB();
            }
        }

        /// <summary>The search's rows the user may list, as rows of the explorer grid (ClsGrid.GridTable's columns).</summary>
        public DataTable FillMainGrid(DataSet dsSearch)
        {
            DataTable dt;
            using (var grid = new ClsGrid()) dt = grid.GridTable().Clone();
            if (dsSearch == null || dsSearch.Tables.Count == 0) return dt;
            // ADVANCESEARCH's last result: the found items' security rows
            DataTable dtSecurity = dsSearch.Tables[dsSearch.Tables.Count - 1];
            foreach (DataRow s in dsSearch.Tables[0].Rows)
            {
                // as the explorer's rows (ClsGrid): a row whose LIST right fails for the user is not listed (the owner passes)
                if (!Common.FileFolderRight(s["SEID"].ToString(), s["OWNERID"].ToString(), RIGHT.LIST, null,
                    dtSecurity.Select("SECURITYID='" + s["SEID"] + "'")))
                    continue;
                DataRow dr = dt.NewRow();
                Func<string, object> f = n => s.Table.Columns.Contains(n) ? s[n] : DBNull.Value;
                string id = Convert.ToString(f("FFID")), name = Convert.ToString(f("FNAME"));
                dr["ID"] = id;
                dr["NAME"] = name;
                dr["DESCRIPTION"] = f("FDESC");
                dr["CREATED DATE"] = f("CRDATE");
                dr["MODIFIED DATE"] = f("MDDATE");
                dr["SEID"] = f("SEID");
                dr["OWNERID"] = f("OWNERID");
                dr["FOLDERHEADERID"] = f("PARENTID");
                dr["FLAGICON"] = "-1.png";   // the search names no status flag: the grid's no-flag image (images/Flags)
                dr["XICON"] = "0♠0♠False♠";   // as the explorer's rows (check-out state, document type, link, workflow instance): a check-out marks its state
                if (id.StartsWith("FL"))
                {
                    string ext = Path.GetExtension(name);
                    dr["EXTENSION"] = ext;
                    dr["TYPE"] = ext.TrimStart('.').ToUpperInvariant();
                    // as the explorer's rows (ClsGrid): the extension's image where the site has one, else Others.png
                    string icon = ext.Length > 1 ? ext.Substring(1).ToLowerInvariant() + ".png" : "";
                    dr["ICON"] = icon != "" && File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + icon)) ? icon : "Others.png";
                    // the document's version, as the folder's list shows it (ClsGrid: none up to 1)
                    using (var con = new SqlConnection(Common.GetConnStr()))
                    {
                        var cmd = new SqlCommand("SELECT ISNULL(VERSIONS, 0) FROM CONTAINER WHERE FILEID = @FILEID", con);
                        cmd.Parameters.AddWithValue("@FILEID", id);
                        con.Open();
                        int version = Convert.ToInt32(cmd.ExecuteScalar());
                        dr["VERSION"] = version <= 1 ? " " : version.ToString();
                    }
                    if (f("FSIZE") != DBNull.Value)
                    {
                        dr["SIZE"] = Convert.ToDouble(f("FSIZE"));
                        dr["DISPLAY SIZE"] = Common.DisplayFileSize(Convert.ToDecimal(f("FSIZE")));
                    }
                }
                else
                {
                    dr["TYPE"] = "Folder";
                    dr["ICON"] = (f("ICONID") == DBNull.Value ? "1" : Convert.ToString(f("ICONID"))) + ".png";
                }
                string path = Common.GetPath(id, "N");
                dr["PATH"] = path.Contains(">") ? path.Split('>')[1] : path;
                dt.Rows.Add(dr);
            }
            return dt;
        }
    }
}
