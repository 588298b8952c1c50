// EvlaVia.Common: the site's shared helpers that its pages, classes and the REST service call (missing from the
// files; written from their callers). Only part of the members are here yet: see the README for those still missing.
using System;
using System.Configuration;
using System.Globalization;
using System.Text.RegularExpressions;
using GalbeRio;

namespace EvlaVia
{
    public static partial class Common
    {
        public enum ConvertPDFModule { WorkflowListing }

        /// <summary>The connection string "ConnStr" of web.config (017 writes it), its password decrypted as written.</summary>
        public static string GetConnStr()
        {
            var cs = ConfigurationManager.ConnectionStrings["ConnStr"];
            string conn = cs == null ? ConfigurationManager.AppSettings["ConnStr"] : cs.ConnectionString;
            if (string.IsNullOrEmpty(conn)) return conn;
            return Regex.Replace(conn, "(?i)(Password|Pwd)=([^;]*)", m => m.Groups[1].Value + "=" + ModMain.DecryptStringWeb(m.Groups[2].Value));
        }

        /// <summary>The site's culture (AppSettings LNCulture), used for case-insensitive comparisons and formats.</summary>
        public static CultureInfo getculture()
        {
            string name = ConfigurationManager.AppSettings["LNCulture"];
            return string.IsNullOrEmpty(name) ? CultureInfo.CurrentCulture : new CultureInfo(name);
        }

        /// <summary>A message of the messages resource by its id (A23, W17 ...).</summary>
        public static string GetMessage(string id)
        {
            return Resources.messages.ResourceManager.GetString(id, Resources.messages.Culture) ?? id;
        }

        public static void WriteLog(string text) { ModMain.WriteLog(text); }
    }
}
