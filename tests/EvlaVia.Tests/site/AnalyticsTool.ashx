<%@ WebHandler Language="C#" Class="AnalyticsTool" %>
using System.Web;
using System.Web.SessionState;

// Test hook, copied into the deployed site by SiteFixture only: sets the session's ShowAnalyticsTool, which the desktop
// sets from the licensed edition and the web never sets.
public class AnalyticsTool : IHttpHandler, IRequiresSessionState
{
    public bool IsReusable { get { return true; } }

    public void ProcessRequest(HttpContext context) { EvlaVia.clsAppSetting.ApplicationSetting.ShowAnalyticsTool = true; }
}
