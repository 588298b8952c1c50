// The operations of IProfile and IUserDetail that the service declares and no file implemented, written in the
// style of GetAllProfiles and of the web client's "log off user" (Users_Groups): profiles by name or id, and a
// connected user disconnected by an administrator.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    public partial class Melranex
    {
        /// <summary>
        /// Matches PROFILENAME exactly through ProfilesWhere; the name travels as a parameter and
        /// is never spliced into the SQL.
        /// </summary>
        public List<Profile> GetProfileByName(string TokenID, string ProfileName)
        {
            return ProfilesWhere(TokenID, "SELECT PROFILEID, PROFILENAME, PROFILEDESC FROM PROFILE WHERE PROFILENAME = @VALUE", ProfileName);
        }

        /// <summary>
        /// Uses the same query shape as the name lookup, but matches PROFILEID against the text
        /// taken from the request.
        /// </summary>
        public List<Profile> GetProfileByID(string TokenID, string ProfileID)
        {
            return ProfilesWhere(TokenID, "SELECT PROFILEID, PROFILENAME, PROFILEDESC FROM PROFILE WHERE PROFILEID = @VALUE", ProfileID);
        }

        List<Profile> ProfilesWhere(string TokenID, string sql, string value)
        {
            try
            {
                if (!cacheExist(TokenID))
                    return new List<Profile> { new Profile { Response = "Invalid Token" } };
                var dt = new DataTable();
                using (var con = new SqlConnection(connStr))
                using (var da = new SqlDataAdapter(sql, con))
                {
                    // A null value is sent as DBNull. Under SQL Server's default null handling, "=
                    // NULL" matches no row, so the caller gets the empty-data message.
                    da.SelectCommand.Parameters.AddWithValue("@VALUE", (object)value ?? DBNull.Value);
                    da.Fill(dt);
                }
                var profile = new List<Profile>();
                foreach (DataRow dr in dt.Rows)
                    profile.Add(new Profile { ProfileID = dr["PROFILEID"].ToString(), ProfileName = dr["PROFILENAME"].ToString(), ProfileDescr = dr["PROFILEDESC"].ToString() });
                // An empty result is still a one-element list, so a client always reads at least
                // one Profile and tells data from a message by Response.
                if (profile.Count == 0) profile.Add(new Profile { Response = blnak_data_msg });
                return profile;
            }
            catch (Exception ex)
            {
                return new List<Profile> { new Profile { Response = common_exception_msg + ex.Message } };
            }
            finally
            {
                // The finally block runs on every path, including the invalid-token return and the
                // catch. The Format query value picks the reply format through getReturnResponse,
                // set through this namespace's WebOperationContext wrapper.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>An administrator logs a connected user (UR...) or external user (EU...) off; not himself.</summary>
        public void DisconnectUser(string TokenID, string UserID)
        {
            // Unlike the profile lookups, DisconnectUser throws WebFaultException, so the client
            // sees an HTTP 401 or 403 status rather than a message in the body.
            if (!cacheExist(TokenID)) throw new WebFaultException<string>(InvalidTokenResponse, System.Net.HttpStatusCode.Unauthorized);
            string current = GetUserID(TokenID);
            // A caller who is not an administrator, or an administrator naming his own id, gets
            // 403.
            if (!EvlaVia.Common.IsAdmin(current) || current == UserID)
                throw new WebFaultException<string>(common_security_msg, System.Net.HttpStatusCode.Forbidden);
            // Any id that does not start with EU is looked up in USERMASTER. Only the table name
            // is concatenated; the id itself stays a parameter.
            string table = UserID.StartsWith("EU") ? "EXTERNALUSER" : "USERMASTER";
            using (var con = new SqlConnection(connStr))
            using (var cmd = new SqlCommand("UPDATE " + table + " SET LOGIN = '0' WHERE USERID = @USERID", con))
            {
                cmd.Parameters.AddWithValue("@USERID", UserID);
                // An id that matches no row updates nothing, and the method still returns
                // normally.
                con.Open();
                cmd.ExecuteNonQuery();
            }
        }
    }
}
