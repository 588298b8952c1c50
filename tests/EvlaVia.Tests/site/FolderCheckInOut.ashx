<%@ WebHandler Language="C#" Class="FolderCheckInOut" %>
using System.Web;
using System.Web.SessionState;

// Test hook, copied into the deployed site by SiteFixture only: checks the item ID (named Name) out (op=out) or in
// (op=in: a new version, note "checked in") as the user signed in, through the site's ClsCheckInOut, whose check-in of
// a whole folder no page offers; answers True or False.
public class FolderCheckInOut : IHttpHandler, IRequiresSessionState
{
    public bool IsReusable { get { return true; } }

    public void ProcessRequest(HttpContext context)
    {
        string id = context.Request["ID"], name = context.Request["Name"], uid = EvlaVia.clsAppSetting.ApplicationSetting.UserID;
        using (var items = new EvlaVia.ClsCheckInOut())
            context.Response.Write(context.Request["op"] == "out" ? items.CheckOut(id, name, false, uid)
                : items.CheckIn(id, name, "0", 0, "checked in", false, true, false, uid, "", "0", 0, "", false, false, "", false, name, EvlaVia.ClsCheckInOut.VersionSaveAs.KeepOriginal));
    }
}
