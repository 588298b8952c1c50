// The members of ClsProfile that its other parts, the pages and the REST service call and no file declares,
// written from their callers (and, where 056's profile grid has the same helper, from its version there).
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;

namespace EvlaVia
{
    public partial class ClsProfile
    {
        /// <summary>A date written yyyy-MM-dd... (the start of an ISO date); DateTime.MinValue when it is none.</summary>
        public DateTime ConvertISODate(string str)
        {
            try { return new DateTime(int.Parse(str.Substring(0, 4)), int.Parse(str.Substring(5, 2)), int.Parse(str.Substring(8, 2))); }
            catch (Exception) { return DateTime.MinValue; }
        }

        /// <summary>The properties that others depend on, with every property of dtProp that is no lookup result
        /// (056's GetLiveMasterPropIDs).</summary>
        public ArrayList GetLiveMasterPropIDs(DataTable dtExt_prop, DataTable dtProp)
        {
            var dependent = new ArrayList();
            var master = new ArrayList();
            if (dtExt_prop != null)
                foreach (DataRow r in dtExt_prop.Rows)
                {
                    if (r["DEPENDENTON"].ToString().Trim() == "") continue;
                    foreach (string d in r["DEPENDENTON"].ToString().Split(','))
                        if (d.Trim() != "" && !dependent.Contains(d)) dependent.Add(d);
                    foreach (string m in r["PROPERTYIDS"].ToString().Split(','))
                        if (m.Trim() != "" && !master.Contains(m)) master.Add(m);
                }
            if (dtProp != null)
                foreach (DataRow r in dtProp.Rows)
                {
                    string id = r["PROPERTYID"].ToString();
                    if (!master.Contains(id) && !dependent.Contains(id)) dependent.Add(id);
                }
            return dependent;
        }

        /// <summary>The values a list property offers (PROPERTYVALUE), as text P1 and value P2.</summary>
        public DataTable getdynamivpropvals(string propertyId)
        {
            return Common.Query("SELECT PROPERTYVALUE AS P1, PROPERTYVALUE AS P2 FROM PROPERTYVALUE WHERE PROPERTYID = @p0 ORDER BY PID", propertyId);
        }

        /// <summary>The users and/or groups a user/group property offers (its DYNAMIC_TAGS name U and/or G; none: both),
        /// as NAME and ID.</summary>
        public DataTable getUserGroupProps(string dynamicTags)
        {
            string tags = (dynamicTags ?? "").ToUpperInvariant();
            bool users = tags == "" || tags.Contains("U"), groups = tags == "" || tags.Contains("G");
            var dt = new DataTable();
            dt.Columns.Add("NAME"); dt.Columns.Add("ID");
            if (users) foreach (DataRow r in Common.Query("SELECT USERNAME, USERID FROM USERMASTER WHERE ISNULL(DELFLAG, 'N') <> 'Y' ORDER BY USERNAME").Rows) dt.Rows.Add(r[0], r[1]);
            if (groups) foreach (DataRow r in Common.Query("SELECT GROUPNAME, GROUPID FROM GROUPMASTER ORDER BY GROUPNAME").Rows) dt.Rows.Add(r[0], r[1]);
            return dt;
        }

        /// <summary>The lookup values of an external property: the query its profile's EXT_PROFILE_DETAIL row holds for it,
        /// run on the repository's database, as a table named after the property (empty for lookups in another data source).</summary>
        public DataSet getExternalProps(string propertyId)
        {
            var ds = new DataSet();
            DataRow ext = Common.Query("SELECT QUERY, DSNNAME, PROPERTYIDS FROM EXT_PROFILE_DETAIL").Rows.Cast<DataRow>()
                .FirstOrDefault(r => r["PROPERTYIDS"].ToString().Split(',').Select(s => s.Trim()).Contains(propertyId));
            DataTable dt = ext == null || ext["DSNNAME"].ToString().Trim() != "" || ext["QUERY"].ToString().Trim() == ""
                ? new DataTable() : Common.Query(ext["QUERY"].ToString());
            if (dt.Columns.Count == 0) dt.Columns.Add("VALUE");
            dt.TableName = propertyId;
            ds.Tables.Add(dt);
            return ds;
        }

        /// <summary>The audit remark of an index change: for each property whose value differs between the two tables
        /// (PROPERTYID, PROPERTYNAME, PROPERTYVALUE), "name: old to new".</summary>
        public string SetAuditTrail(DataTable dtBefore, DataTable dtAfter)
        {
            if (dtBefore == null || dtAfter == null) return "";
            var parts = new System.Collections.Generic.List<string>();
            foreach (DataRow a in dtAfter.Rows)
            {
                string id = a["PROPERTYID"].ToString();
                DataRow b = dtBefore.Rows.Cast<DataRow>().FirstOrDefault(r => r["PROPERTYID"].ToString() == id);
                string oldV = b == null ? "" : b["PROPERTYVALUE"].ToString(), newV = a["PROPERTYVALUE"].ToString();
                if (!string.Equals(oldV, newV, StringComparison.OrdinalIgnoreCase))
                {
                    string name = dtAfter.Columns.Contains("PROPERTYNAME") ? a["PROPERTYNAME"].ToString() : id;
                    parts.Add(name + ": " + string.Format(Resources.Resource.AuditRemarks_FromTo, oldV, newV));
                }
            }
            return string.Join("; ", parts);
        }

        /// <summary>All profiles (PROFILEID, PROFILENAME, PROFILEDESC), each offered (ADD) when blnAll, none the default
        /// (a new cabinet's list, as NewCabinet reads it).</summary>
        public DataTable Fill_Profile(bool blnAll)
        {
            return Common.Query("SELECT PROFILEID, PROFILENAME, ISNULL(PROFILEDESC, '') AS PROFILEDESC, ISLIVE, CAST(@p0 AS BIT) AS [ADD], " +
                "CAST(0 AS BIT) AS DEFAULTPROFILE FROM PROFILE ORDER BY PROFILENAME", blnAll);
        }

        /// <summary>The profiles available for a file or folder, its own marked DEFAULTPROFILE (GETALL).</summary>
        public DataTable Fill_Profile(string FFID, bool blnAll)
        {
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                db.OpenConnection();
                var p = new ArrayList { "INTID", "FID", "UID" };
                var v = new ArrayList { 10, System.IO.Path.GetFileName(FFID), clsAppSetting.ApplicationSetting.UserID };
                return db.storeProcedureDataTable("GETALL", p, v);
            }
            finally { db.closeConnection(); }
        }

        /// <summary>The profile templates (TEMPLATEMASTER of type PR), or one of them.</summary>
        public DataTable Fill_ProfileTemplate()
        {
            return Common.Query("SELECT TEMPLATEID, TEMPNAME, TEMPDESC AS DESCRIPTION FROM TEMPLATEMASTER WHERE TEMPTYPE = 'PR' ORDER BY TEMPNAME");
        }
        public DataTable Fill_ProfileTemplate(string templateId, bool blnDetail)
        {
            return Common.Query("SELECT TEMPLATEID, TEMPNAME, TEMPDESC AS DESCRIPTION FROM TEMPLATEMASTER WHERE TEMPTYPE = 'PR' AND TEMPLATEID = @p0", templateId);
        }

        /// <summary>The indexes of profile PROFILEID (rows as BlankProfilePropertiesTable gives them, each with its
        /// default value as the value), their pick-list values (PID, PROPERTYID, PROPERTYVALUE), the lookups of an
        /// external profile (EXT_PROFILE_DETAIL; null for another profile), a table no caller reads, and last the profile's
        /// mappings of file name, description and notes (PROFILEPROPMAPPING, named dtProfPropMap), in that order. ParentID and
        /// blnFolder (the folder the item goes in) do not change the lists.</summary>
        public DataTable[] GetProfilePropertiesDBValues(string PROFILEID, string ParentID = "", bool blnFolder = false)
        {
            DataTable props = BlankProfilePropertiesTable();
            DataTable rows = Common.Query("SELECT PP.PROFILEID, P.PROPERTYNAME, P.PROPERTYDESC, P.PROPERTYID, PP.DEFAULTVALUE, P.DATATYPE, PP.REQUIREDFIELD, " +
                "PF.ISEXTERNAL, PF.ISLIVE, P.UNIQUEVAL, P.MASKID, MI.MASKNAME, MI.MASKTYPE, MI.EDITMASK, MI.SAMPLE, P.DYNAMIC_TAGS, P.LOCKED, P.INHERITED, P.PROPERTYFLAG " +
                "FROM PROFILEPROPERTIES PP INNER JOIN PROPERTIES P ON P.PROPERTYID = PP.PROPERTYID INNER JOIN PROFILE PF ON PF.PROFILEID = PP.PROFILEID " +
                "LEFT OUTER JOIN MASK MI ON P.MASKID = MI.MASKID " +
                "WHERE PP.PROFILEID = @p0 ORDER BY PP.ORDERNO, PP.SEQUENCE", PROFILEID);
            short key = 0;
            foreach (DataRow r in rows.Rows)
                props.Rows.Add(r["PROFILEID"], r["PROPERTYNAME"], r["PROPERTYDESC"], r["PROPERTYID"], r["DEFAULTVALUE"], r["DATATYPE"],
                    Convert.ToBoolean(r["REQUIREDFIELD"]).ToString(), r["DEFAULTVALUE"], key++, r["ISEXTERNAL"], r["ISLIVE"], false, r["UNIQUEVAL"],
                    r["MASKID"], r["MASKNAME"], r["MASKTYPE"], r["EDITMASK"], r["SAMPLE"], r["DYNAMIC_TAGS"], r["LOCKED"], r["INHERITED"], r["PROPERTYFLAG"]);
            DataTable values = Common.Query("SELECT ISNULL(V.PID, 0) AS PID, V.PROPERTYID, V.PROPERTYVALUE FROM PROPERTYVALUE V " +
                "INNER JOIN PROFILEPROPERTIES PP ON PP.PROPERTYID = V.PROPERTYID WHERE PP.PROFILEID = @p0 ORDER BY V.PID", PROFILEID);
            DataTable map = Common.Query("SELECT MAPID, PROFILEID, MAPPEDTO, FORMAT, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID = @p0", PROFILEID);
            map.TableName = "dtProfPropMap";
            DataTable external = rows.Rows.Count > 0 && Convert.ToBoolean(rows.Rows[0]["ISEXTERNAL"])
                ? Common.Query("SELECT ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY, LOOKUP, DSNNAME, INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID = @p0", PROFILEID) : null;
            return new[] { props, values, external, new DataTable(), map };
        }

        /// <summary>As GetProfilePropertiesDBValues for the profile of file or folder FileFolderID, each index holding
        /// the item's own value (FILEPROPERTIES, a folder's FOLDERPROPERTIES).</summary>
        public DataTable[] GetFileFolderProfilePropertiesDBValues(string FileFolderID)
        {
            DataTable[] dt = GetProfilePropertiesDBValues(GetFileFolderProfileID(FileFolderID));
            DataTable own = Common.Query("SELECT PROPERTYID, PROPERTYVALUE FROM " + (FileFolderID.StartsWith("FD") ? "FOLDERPROPERTIES WHERE FOLDERID" : "FILEPROPERTIES WHERE FILEID") + " = @p0", FileFolderID);
            foreach (DataRow r in dt[0].Rows)
            {
                DataRow[] v = own.Select("PROPERTYID = '" + r["PROPERTYID"].ToString().Replace("'", "''") + "'");
                if (v.Length > 0) r["PROPERTYVALUE"] = v[0]["PROPERTYVALUE"];
            }
            return dt;
        }

        /// <summary>Whether the user may type the name, description and notes: not when the profile maps a locked
        /// value onto them (mappings FLNAME, FLDESC, FLNOTE).</summary>
        public void setLocked_filenamedescnote(ref bool nameflag, ref bool descriptionflag, ref bool notesflag, DataTable dtProfPropMap)
        {
            Func<string, bool> open = to => dtProfPropMap == null || !dtProfPropMap.Select("MAPPEDTO = '" + to + "'").Any(r => Convert.ToBoolean(r["LOCKED"]));
            nameflag = open("FLNAME");
            descriptionflag = open("FLDESC");
            notesflag = open("FLNOTE");
        }

        /// <summary>The value a dynamic index (PROPERTYFLAG 3) takes for the signed-in user, as the REST service's
        /// Evaluate_Dynamic_Index gives it (a counter answers "value♠new definition"); dtProp, the profile's indexes, is
        /// not needed for it.</summary>
        public string Evaluate_Dynamic_Index(string strDynamic_tags, string strdatatype, string propid, DataTable dtProp)
        {
            var app = clsAppSetting.ApplicationSetting;
            var ld = new RESTMelranex.LoginDetails { UserName = app.UserName, UserId = app.UserID, EmailID = app.UserEmail };
            return new RESTMelranex.Melranex().Evaluate_Dynamic_Index(strDynamic_tags, strdatatype, propid, ld);
        }
    }
}
