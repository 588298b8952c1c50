// EvlaVia.Classes.clsSignRequest: the web client's signature requests (missing from the files; written from its
// callers). The data of a signing in progress is kept in SIGNREQUEST_TEMPTABLE under its token, as the signing
// pages read it (TOKEN, MODE, FILEIDS, USERID, RCPTEMAIL, RCPTNAME, RCPTCOLOR, FILENAMES). Only the members the
// explorer (Main) calls are here yet; the signing pages' members come with those pages.
using System;
using System.Data;
using System.Data.SqlClient;

namespace EvlaVia.Classes
{
    public class clsSignRequest
    {
        /// <summary>"FileID♠FileName♠UserID" of the signing with this token, "" when there is none.</summary>
        public static string GetFiledatafromtemptable(string tokenid)
        {
            var dt = new DataTable();
            using (var con = new SqlConnection(Common.GetConnStr()))
            using (var da = new SqlDataAdapter("SELECT FILEIDS, FILENAMES, USERID FROM SIGNREQUEST_TEMPTABLE WHERE TOKEN = @TOKEN", con))
            {
                da.SelectCommand.Parameters.AddWithValue("@TOKEN", tokenid ?? "");
                da.Fill(dt);
            }
            if (dt.Rows.Count == 0) return "";
            return dt.Rows[0]["FILEIDS"] + "♠" + dt.Rows[0]["FILENAMES"] + "♠" + dt.Rows[0]["USERID"];
        }

        /// <summary>Removes the signing data of the token.</summary>
        public static bool ClearSignReqTempTable(string tokenid)
        {
            using (var con = new SqlConnection(Common.GetConnStr()))
            using (var cmd = new SqlCommand("DELETE FROM SIGNREQUEST_TEMPTABLE WHERE TOKEN = @TOKEN", con))
            {
                cmd.Parameters.AddWithValue("@TOKEN", tokenid ?? "");
                con.Open();
                return cmd.ExecuteNonQuery() > 0;
            }
        }
    }
}
